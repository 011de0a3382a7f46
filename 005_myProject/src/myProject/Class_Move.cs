/*
 * Lets the user drag and resize a control with the left mouse button and saves its position and
 * size to INI settings when the pointer leaves it. The control being worked on is always the
 * event's sender, while the form given to the constructor only has its cursor changed. When the
 * mouse moves with no left button held, MyMouseMove works out which zone of the control the
 * pointer is over, stores it in m_MousePointPosition and sets a matching cursor. MyMouseDown
 * records the press point in p and p1. Later left-button moves use the stored zone and these
 * points to move or resize the control, and MyMouseLeave clamps it and writes the settings.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using DataClass;
using Paway.Windows.Forms;

namespace MyProject
{
    public class Class_Move
    {
        
        /// <summary>
        /// Zones of a control under the pointer: an edge, a corner, the interior (MouseDrag) or
        /// none.
        /// </summary>
        private enum EnumMousePointPosition
        {
            MouseSizeNone,
            MouseSizeRight,
            MouseSizeLeft,
            MouseSizeBottom,
            MouseSizeTop,
            MouseSizeTopLeft,
            MouseSizeTopRight,
            MouseSizeBottomLeft,
            MouseSizeBottomRight,
            MouseDrag,
        }

        private Form form;
        /// <summary>
        /// Width in pixels of the edge band. On a control 100 wide, X below 5 is the left band and
        /// X above 95 is the right band.
        /// </summary>
        private const int Band = 5;
        /// <summary>
        /// Minimum width and height, applied after every left-button move step.
        /// </summary>
        private const int MinWidth = 10;
        private const int MinHeight = 10;

        /// <summary>
        /// Set only on moves without the left button and reset on leave. It therefore stays fixed
        /// for a whole drag, as chosen just before the press.
        /// </summary>
        private EnumMousePointPosition m_MousePointPosition;
        /// <summary>
        /// p keeps the press point for good, while p1 is moved forward after each bottom or right
        /// resize step.
        /// </summary>
        private Point p,p1;//记录移动时的鼠标位置

        public Class_Move(Form frm)
        {
            this.form = frm;
        }
        //鼠标按下
        public void MyMouseDown(object sender, MouseEventArgs e)
        {
            // Other buttons leave both points as they were.
            if (e.Button == MouseButtons.Left)//判断是否点击左键
            {
                p.X = e.X;
                p.Y = e.Y;
                p1.X = e.X;
                p1.Y = e.Y;
            }
        }
        //鼠标离开
        public void MyMouseLeave(object sender, System.EventArgs e)
        {
            // Reset so the next move over a control chooses the zone again.
            m_MousePointPosition = EnumMousePointPosition.MouseSizeNone;
            form.Cursor = Cursors.Arrow;

            System.Windows.Forms.Control control = (sender as System.Windows.Forms.Control);

            //确保控件在容器内
            string str_left = "0";
            // str_left and str_top hold what the PictureBox and DataGridView branches write. A
            // negative coordinate is moved to 0 and "0" is written, so the saved value matches the
            // control.
            if (control.Left>=0)
            {
                str_left = control.Location.X.ToString();                
            }
            else
            {                
                control.Left = 0;
            }

            string str_top = "0";
            if (control.Top >= 0)
            {
                str_top = control.Location.Y.ToString();
            }
            else
            {                
                control.Top = 0;
            }

            // Matches on the exact runtime type name, so a derived type with another name matches
            // none of these branches.
            if (control.GetType().Name == "Control_BQ")
            {
                string str_left1 = "left";
                string str_top1 = "top";
                Control_BQ bq = (Control_BQ)control;
                // Keys get xuhao appended, for example xuhao 3 gives "left3" and "top3" in section
                // bq.str.
                str_left1 = str_left1 + bq.xuhao;
                str_top1 = str_top1 + bq.xuhao;

                //保存时同时保存前2个
                if (bq.xuhao == 0 || bq.xuhao == 1)
                {
                    // For xuhao 0 and 1, the position is also stored under the plain "left" and
                    // "top" keys.
                    Class_Function.WriteIni(bq.str, "left", control.Location.X.ToString());
                    Class_Function.WriteIni(bq.str, "top", control.Location.Y.ToString());
                }
                
                Class_Function.WriteIni(bq.str, str_left1, control.Location.X.ToString());
                Class_Function.WriteIni(bq.str, str_top1, control.Location.Y.ToString());
                // Width and height keys have no suffix, so every control written to this section
                // shares them.
                Class_Function.WriteIni(bq.str, "width", control.Width.ToString());
                Class_Function.WriteIni(bq.str, "height", control.Height.ToString());
            }

            //如果是图片,Tag设置为文字
            if (control.GetType().Name == "PictureBox")
            {
                // The section name is the Tag text, so Tag must not be null here.
                Class_Function.WriteIni(control.Tag.ToString(), "left", str_left);
                Class_Function.WriteIni(control.Tag.ToString(), "top", str_top);
                Class_Function.WriteIni(control.Tag.ToString(), "width", control.Width.ToString());
                Class_Function.WriteIni(control.Tag.ToString(), "height", control.Height.ToString());
                
            }

            if (control.GetType().Name == "BasicControl")
            {
                // A null Tag leaves the keys as plain "left" and "top". Width and height are
                // shared by all controls in the section.
                Class_Function.WriteIni("环节设置", "left" + control.Tag?.ToString(), control.Location.X.ToString());
                Class_Function.WriteIni("环节设置", "top" + control.Tag?.ToString(), control.Location.Y.ToString());
                Class_Function.WriteIni("环节设置", "width" , control.Width.ToString());
                Class_Function.WriteIni("环节设置", "height" , control.Height.ToString());
                
            }

            if (control.GetType().Name == "DataGridView")
            {
                // Same key layout as the PictureBox branch, with the section taken from Tag.
                string strvalue = control.Tag.ToString();
                Class_Function.WriteIni(strvalue, "left", str_left);
                Class_Function.WriteIni(strvalue, "top", str_top);
                Class_Function.WriteIni(strvalue, "width", control.Width.ToString());
                Class_Function.WriteIni(strvalue, "height", control.Height.ToString());

            }

            if (control.GetType().Name == "Control_Pw")
            {
                // Same scheme as the BasicControl branch, but in section "评委".
                Class_Function.WriteIni("评委", "left" + control.Tag?.ToString(), control.Location.X.ToString());
                Class_Function.WriteIni("评委", "top" + control.Tag?.ToString(), control.Location.Y.ToString());
                Class_Function.WriteIni("评委", "width", control.Width.ToString());
                Class_Function.WriteIni("评委", "height", control.Height.ToString());
            }


        }

        /// <summary>
        /// Classifies a point given in the control's own coordinates. Corners are tested first,
        /// through the X bands and then the Y bands.
        /// </summary>
        private EnumMousePointPosition MousePointPosition(Size size, MouseEventArgs e)
        {
            if (e.X >= -Band | e.X <= size.Width | e.Y >= -Band | e.Y <= size.Height)
            {
                // Example, size 100x40: (2,2) gives TopLeft, (2,20) gives Left, (98,38) gives
                // BottomRight, (50,2) gives Top and (50,20) gives MouseDrag.
                if (e.X < Band)
                {
                    if (e.Y < Band)
                    {
                        return EnumMousePointPosition.MouseSizeTopLeft;
                    }
                    else if (e.Y > -Band + size.Height)
                    {
                        return EnumMousePointPosition.MouseSizeBottomLeft;
                    }
                    else
                    {
                        return EnumMousePointPosition.MouseSizeLeft;
                    }
                }
                if (e.X > -Band + size.Width)
                {
                    if (e.Y < Band)
                    {
                        return EnumMousePointPosition.MouseSizeTopRight;
                    }
                    else if (e.Y > -Band + size.Height)
                    {
                        return EnumMousePointPosition.MouseSizeBottomRight;
                    }
                    else
                    {
                        return EnumMousePointPosition.MouseSizeRight;
                    }

                }
                if (e.Y < Band)
                {
                    return EnumMousePointPosition.MouseSizeTop;
                }
                if (e.Y > -Band + size.Height)
                {
                    return EnumMousePointPosition.MouseSizeBottom;
                }
                return EnumMousePointPosition.MouseDrag;
            }
            return EnumMousePointPosition.MouseSizeNone;
        }
        
        
        //鼠标移动
        public void MyMouseMove(object sender, MouseEventArgs e)
        {            
            Control con = (sender as Control);
            if (e.Button == MouseButtons.Left)
            {
                // e is in the control's coordinates, so how deltas are taken depends on whether
                // the control's origin moves.
                switch (m_MousePointPosition)
                {
                    case EnumMousePointPosition.MouseDrag:
                        // The control moves by the offset from the press point. Since the control
                        // follows the pointer, the pointer returns to p in client coordinates and
                        // p needs no update. For example, press at (10,10) and move to (15,12):
                        // Left grows by 5 and Top by 2.
                        con.Left += e.X - p.X;
                        con.Top += e.Y - p.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeBottom:
                        // The origin stays put here, so client Y keeps growing as the pointer
                        // moves. p1 is advanced so that each event adds only the new increment.
                        // For example, p1.Y is 30 and e.Y is 33: Height grows by 3 and p1.Y
                        // becomes 33.
                        con.Height = con.Height + e.Y - p1.Y;
                        p1.X = e.X;
                        p1.Y = e.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeBottomRight:
                        con.Width = con.Width + e.X - p1.X;
                        con.Height = con.Height + e.Y - p1.Y;
                        p1.X = e.X;
                        p1.Y = e.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeRight:
                        con.Width = con.Width + e.X - p1.X;
                        p1.X = e.X;
                        p1.Y = e.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeTop:
                        // Top moves by the delta and Height shrinks by the same amount, so the
                        // bottom edge stays in place. The origin shifts with the pointer, so p
                        // stays the reference, as in a drag.
                        con.Top += e.Y - p.Y;
                        con.Height -= e.Y - p.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeLeft:
                        con.Left += e.X - p.X;
                        con.Width -= e.X - p.X;
                        break;
                    case EnumMousePointPosition.MouseSizeBottomLeft:
                        // The left edge moves the origin and uses p, while the bottom edge does
                        // not and uses p1.
                        con.Left += e.X - p.X;
                        con.Width -= e.X - p.X;
                        con.Height += e.Y - p1.Y;
                        p1.X = e.X;
                        p1.Y = e.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeTopRight:
                        // The top edge shifts the origin and uses p, while the right edge uses p1.
                        con.Top += e.Y - p.Y;
                        con.Width += e.X - p1.X;
                        con.Height -= e.Y - p.Y;
                        p1.X = e.X;
                        p1.Y = e.Y;
                        break;
                    case EnumMousePointPosition.MouseSizeTopLeft:
                        con.Left += e.X - p.X;
                        con.Top += e.Y - p.Y;

                        con.Width -= e.X - p.X;
                        con.Height -= e.Y - p.Y;
                        break;
                }
                // Applied after every step, whatever zone is being dragged.
                if (con.Width < MinWidth)
                {
                    con.Width = MinWidth;
                }
                if (con.Height < MinHeight)
                {
                    con.Height = MinHeight;
                }
            }
            else
            {
                // No left button is held, so only the zone and the cursor are updated, and nothing
                // is moved.
                this.m_MousePointPosition = this.MousePointPosition(new Size(con.Size.Width, con.Size.Height), e);
                switch (this.m_MousePointPosition)
                {
                    
                    case EnumMousePointPosition.MouseSizeNone:
                        form.Cursor = Cursors.Arrow;
                        return;
                    case EnumMousePointPosition.MouseDrag:
                        form.Cursor = Cursors.SizeAll;
                        return;
                    case EnumMousePointPosition.MouseSizeBottom:
                        form.Cursor = Cursors.SizeNS;
                        return;
                    case EnumMousePointPosition.MouseSizeTop:
                        form.Cursor = Cursors.SizeNS;//SizeNS双向箭头                       
                        return;
                    case EnumMousePointPosition.MouseSizeLeft:
                        form.Cursor = Cursors.SizeWE;
                        return;
                    case EnumMousePointPosition.MouseSizeRight:
                        form.Cursor = Cursors.SizeWE;
                        return;
                    // Opposite corners share a diagonal cursor: bottom-left with top-right, and
                    // bottom-right with top-left.
                    case EnumMousePointPosition.MouseSizeBottomLeft:
                        form.Cursor = Cursors.SizeNESW;
                        return;
                    case EnumMousePointPosition.MouseSizeBottomRight:
                        form.Cursor = Cursors.SizeNWSE;
                        return;
                    case EnumMousePointPosition.MouseSizeTopLeft:                        
                        form.Cursor = Cursors.SizeNWSE;
                        return;
                    case EnumMousePointPosition.MouseSizeTopRight:
                        form.Cursor = Cursors.SizeNESW;
                        return;
                    default:
                        return;
                }
            }
        }

    }
}
