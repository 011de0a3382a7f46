/*
 * Lets the user drag and resize controls at run time and records where they end up. A Class_Move
 * holds the form whose cursor it changes, and its MyMouseDown, MyMouseMove and MyMouseLeave
 * handlers take the control that raised the event as sender. While no button is held, MyMouseMove
 * classifies the pointer with MousePointPosition, stores that mode and sets the cursor. With the
 * left button held, it applies the stored mode to the control's bounds, using the press point
 * saved by MyMouseDown. MyMouseLeave then, if a press was recorded, clamps the control to
 * non-negative coordinates and writes its position and size through Class_Function.WriteIni.
 */
using System;
using DataClass;
using System.Drawing;
using System.Windows.Forms;

namespace MyWinformControl
{
    public class Class_Move
    {
        //鼠标位置枚举类型
        private enum EnumMousePointPosition
        {
            MouseSizeNone,     //非拖放状态
            MouseSizeRight,    //鼠标位于控件的右部或左部，尺寸可缩放但只能为横向
            MouseSizeLeft,     //同上
            MouseSizeBottom,   //鼠标位于控件的底部和顶部，尺寸可缩放但只能为纵向
            MouseSizeTop,      //同上
            MouseSizeTopLeft,  //尺寸可缩放，可横纵向缩放
            MouseSizeTopRight, //同上
            MouseSizeBottomLeft, //同上
            MouseSizeBottomRight, //同上
            MouseDrag          //鼠标位于控件的中部，可整体拖动控件，但不可进行大小缩放操作。
        }

        #region 字段
        /// <summary>
        /// Form whose Cursor shows the current mode; it is set once in the constructor.
        /// </summary>
        private Form form;

        //定义相关变量 
        private const int Band = 5;     //鼠标露出边框Band个象素时，可拖动缩放大小
        private const int MinWidth = 10;//控件的最小width
        private const int MinHeight = 10;//控件的最小height

        /// <summary>
        /// Current mode. It is reset to MouseSizeNone on every leave and recomputed on each move
        /// made without a pressed button.
        /// </summary>
        EnumMousePointPosition m_MousePointPosition = EnumMousePointPosition.MouseSizeNone;

        /// <summary>
        /// Press point in the control's own coordinates, never updated while dragging. Moves that
        /// shift the control's origin rely on this: once Left changes by the delta, the pointer
        /// again sits at p relative to the control.
        /// </summary>
        Point p;   //鼠标第一次落下时，坐标(反应在MouseDown和MouseMove函数，下同)
        /// <summary>
        /// Follows the pointer for right and bottom resizes. There the origin stays put and client
        /// coordinates keep growing, so each event must add only the step since the previous one.
        /// </summary>
        Point p1;  //当前状态下发该控件最后一个状态的坐标 
        /// <summary>
        /// True from a left press until MyMouseLeave has saved the bounds, so merely hovering out
        /// writes nothing.
        /// </summary>
        bool flag = false;
        #endregion
        public Class_Move(Form frm)
        {
            this.form = frm;
        }
        #region 公有方法
        /// <summary>
        /// 拖动前准备，判断相关状态
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void MyMouseDown(object sender, MouseEventArgs e)
        {
            // Only the left button starts a drag. p and p1 both start at the press point, so the
            // first move's delta is measured from it.
            if (e.Button == MouseButtons.Left)
            {
                p.X = e.X;
                p.Y = e.Y;
                p1.X = e.X;
                p1.Y = e.Y;
                flag = true;
            }
        }
        public void MyMouseLeave(object sender, EventArgs e) {
            // Cursor and mode are reset on every leave, even when there was no press.
            m_MousePointPosition = EnumMousePointPosition.MouseSizeNone;

            form.Cursor = Cursors.Arrow;
            // Bounds are saved only after a press; flag is cleared at the end.
            if (!flag)
                return;
            Control t = (Control)sender;
            // A child of a Control_Score stands for its parent, so the parent's bounds are saved,
            // matching the control moved in MyMouseMove.
            if (t.Parent!=null&&t.Parent.GetType().Name == "Control_Score") {
                t =(Control) t.Parent;
            }
           string left;
            // Negative coordinates are clamped to 0 on the control and in the saved string; Left
            // -7 becomes 0 and "0" is written.
            if (t.Left >= 0)
            {
                left = t.Location.X.ToString();//保存控件的水平位置坐标
            }
            else
            {
                left = "0";
                t.Left = 0;
            }
            string top;
            if (t.Top >= 0)
            {
                top = t.Location.Y.ToString();//保存控件的垂直位置坐标
            }
            else
            {
                top = "0";
                t.Top = 0;
            }
            // The section name comes from Tag, so a Chart reaching this point needs a non-null
            // Tag.
            if (t.GetType().Name == "Chart")
            {
                string name0 = t.Tag.ToString();
                DataClass.Class_Function.WriteIni(name0, "left", left);//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni(name0, "top", top);//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni(name0, "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni(name0, "height", t.Height.ToString());//保存控件的高度
            }

            if (t.GetType().Name == "Control_Biaoqian")
            {
                string bianhao = "left";
                string bianhao1 = "top";
                // Key suffix: with controlxuhao 3 the keys are "left3" and "top3", and with 0 they
                // stay "left" and "top". Width and height keys never carry a suffix.
                if (MyControlPublicVar.controlxuhao != 0)
                {
                    bianhao += MyControlPublicVar.controlxuhao.ToString();
                    bianhao1 += MyControlPublicVar.controlxuhao.ToString();
                }
                Control_Biaoqian c = (Control_Biaoqian)t;
                DataClass.Class_Function.WriteIni(c.StrSign, bianhao, left);//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni(c.StrSign, bianhao1, top);//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni(c.StrSign, "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni(c.StrSign, "height", t.Height.ToString());//保存控件的高度
                // Mirrors the values into the toolbar text boxes. The size shown is that of
                // MyControlPublicVar.control, while left and top come from t.
                if (MyControlPublicVar.control != null)
                {
                    MyControlPublicVar.toolbar.txt_height.Text = MyControlPublicVar.control.Height.ToString();//保存控件的高度
                    MyControlPublicVar.toolbar.txt_width.Text = MyControlPublicVar.control.Width.ToString();//保存控件的宽度
                    MyControlPublicVar.toolbar.txt_hor.Text = left;//保存控件的水平位置坐标
                    MyControlPublicVar.toolbar.txt_ver.Text = top;//保存控件的垂直位置坐标
                }

            }
            if (t.GetType().Name == "PictureBox" | t.GetType().Name == "Panel")
            {
                string name = t.Tag.ToString();
                DataClass.Class_Function.WriteIni(name, "left", left);//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni(name, "top", top);//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni(name, "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni(name, "height", t.Height.ToString());//保存控件的高度
            }
            if (t.GetType().Name == "Control_Score") {
                Control_Score d = (Control_Score)t;
                // Reads Location directly, which after the clamping above equals the left and top
                // strings. The keys get xuhao as a suffix.
                DataClass.Class_Function.WriteIni(d.StrSign, "left" + d.xuhao.ToString(), t.Location.X.ToString());//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni(d.StrSign, "top" + d.xuhao.ToString(), t.Location.Y.ToString());//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni(d.StrSign, "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni(d.StrSign, "height", t.Height.ToString());//保存控件的高度                
            }
            if (t.GetType().Name == "DataGridView")
            {
                string name = t.Tag.ToString();
                DataClass.Class_Function.WriteIni(name, "left", left);//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni(name, "top", top);//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni(name, "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni(name, "height", t.Height.ToString());//保存控件的高度
            }
            
            if (t.GetType().Name == "Control_Time") {
                // Uses a fixed section name with Tag appended to the keys. A null Tag yields plain
                // "left" and "top".
                DataClass.Class_Function.WriteIni("计时器", "left" + t.Tag?.ToString(), t.Location.X.ToString());//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni("计时器", "top" + t.Tag?.ToString(), t.Location.Y.ToString());//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni("计时器", "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni("计时器", "height", t.Height.ToString());//保存控件的高度
            }
            if (t.GetType().Name == "Control_Pw") {
                DataClass.Class_Function.WriteIni("选择按钮", "left" + t.Tag?.ToString(), t.Location.X.ToString());//保存控件的水平位置坐标
                DataClass.Class_Function.WriteIni("选择按钮", "top" + t.Tag?.ToString(), t.Location.Y.ToString());//保存控件的垂直位置坐标
                DataClass.Class_Function.WriteIni("选择按钮", "width", t.Width.ToString());//保存控件的宽度
                DataClass.Class_Function.WriteIni("选择按钮", "height", t.Height.ToString());//保存控件的高度
            }
            // Clears the press, so the next leave saves nothing until another left press.
            flag = false;
        }
       
        /// <summary>
        /// 鼠标移动控件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void MyMouseMove(object sender, MouseEventArgs e)
        {
                // Same redirection as in MyMouseLeave: dragging a child of Control_Score moves the
                // parent.
                Control t = (Control)sender;
            if (t.Parent != null && t.Parent.GetType().Name == "Control_Score")
            {
                t = (Control)t.Parent;
            }
            // The mode stored during the last hover is applied and not recomputed mid-drag, so the
            // pointer can leave the edge band without switching mode.
            if (e.Button == MouseButtons.Left)
            {
                switch (this.m_MousePointPosition)
                {
                    #region 缩放移动等

                    case EnumMousePointPosition.MouseDrag:
                        // Example: pressed at X 10 and moved to 13, so Left grows by 3. The
                        // control shifts under the pointer, its relative X is 10 again, and p
                        // stays valid.
                        t.Left = t.Left + e.X - p.X;
                        t.Top = t.Top + e.Y - p.Y;

                        break;
                    case EnumMousePointPosition.MouseSizeBottom:
                        // The origin is fixed, so the step from p1 is added and p1 advanced. With
                        // height 50, p1.Y 48 and e.Y 52, the height becomes 54 and p1.Y becomes
                        // 52.
                        t.Height = t.Height + e.Y - p1.Y;
                        p1.X = e.X; p1.Y = e.Y;

                        break;
                    case EnumMousePointPosition.MouseSizeBottomRight:
                        t.Width = t.Width + e.X - p1.X;
                        t.Height = t.Height + e.Y - p1.Y;
                        p1.X = e.X; p1.Y = e.Y;

                        break;
                    case EnumMousePointPosition.MouseSizeRight:
                        t.Width = t.Width + e.X - p1.X;
                        p1.X = e.X; p1.Y = e.Y;

                        break;
                    case EnumMousePointPosition.MouseSizeTop:
                        // The top edge moves with the pointer. The delta from p is added to Top
                        // and subtracted from Height, which keeps the bottom edge in place.
                        t.Top = t.Top + (e.Y - p.Y);
                        t.Height = t.Height - (e.Y - p.Y);

                        break;
                    case EnumMousePointPosition.MouseSizeLeft:
                        // Same rule as the top edge, applied horizontally: the right edge stays
                        // where it was.
                        t.Left = t.Left + e.X - p.X;
                        t.Width = t.Width - (e.X - p.X);

                        break;
                    case EnumMousePointPosition.MouseSizeBottomLeft:
                        // The horizontal part follows the left-edge rule with p; the vertical part
                        // follows the bottom-edge rule with p1.
                        t.Left = t.Left + e.X - p.X;
                        t.Width = t.Width - (e.X - p.X);
                        t.Height = t.Height + e.Y - p1.Y;
                        p1.X = e.X; p1.Y = e.Y;

                        break;
                    case EnumMousePointPosition.MouseSizeTopRight:
                        // Mirror of BottomLeft: the vertical part uses p and the horizontal part
                        // uses p1.
                        t.Top = t.Top + (e.Y - p.Y);
                        t.Width = t.Width + (e.X - p1.X);
                        t.Height = t.Height - (e.Y - p.Y);
                        p1.X = e.X; p1.Y = e.Y;

                        break;
                    case EnumMousePointPosition.MouseSizeTopLeft:
                        // Both edges follow the pointer, so only p is used and p1 is left
                        // untouched.
                        t.Left = t.Left + e.X - p.X;
                        t.Top = t.Top + (e.Y - p.Y);
                        t.Width = t.Width - (e.X - p.X);
                        t.Height = t.Height - (e.Y - p.Y);

                        break;
                    #endregion
                }
                // Floors both sizes at 10 pixels after every step, whichever mode was applied.
                if (t.Width < MinWidth)
                    t.Width = MinWidth;
                if (t.Height < MinHeight)
                    t.Height = MinHeight;
            }
            else
            {
                //判断位置，设定状态
                m_MousePointPosition = MousePointPosition(t.Size, e);
                // Each mode gets a matching cursor on the form; opposite corners share a diagonal
                // cursor.
                switch (this.m_MousePointPosition)
                {
                    case EnumMousePointPosition.MouseSizeNone:
                        form.Cursor = Cursors.Arrow;//指针
                        break;
                    case EnumMousePointPosition.MouseDrag:
                        form.Cursor = Cursors.SizeAll;
                        break;
                    case EnumMousePointPosition.MouseSizeBottom:
                        form.Cursor = Cursors.SizeNS;//上下
                        break;
                    case EnumMousePointPosition.MouseSizeTop:
                        form.Cursor = Cursors.SizeNS;
                        break;
                    case EnumMousePointPosition.MouseSizeLeft:
                        form.Cursor = Cursors.SizeWE;//左右
                        break;
                    case EnumMousePointPosition.MouseSizeRight:
                        form.Cursor = Cursors.SizeWE;
                        break;
                    case EnumMousePointPosition.MouseSizeBottomLeft:
                        form.Cursor = Cursors.SizeNESW;//右上左下
                        break;
                    case EnumMousePointPosition.MouseSizeBottomRight:
                        form.Cursor = Cursors.SizeNWSE;//左上右下
                        break;
                    case EnumMousePointPosition.MouseSizeTopLeft:
                        form.Cursor = Cursors.SizeNWSE;
                        break;
                    case EnumMousePointPosition.MouseSizeTopRight:
                        form.Cursor = Cursors.SizeNESW;
                        break;
                }
            }
        }
        #endregion
        #region 私有方法
        /// <summary>
        /// 判断鼠标在控件上的位置
        /// </summary>
        /// <param name="size"></param>
        /// <param name="e"></param>
        /// <returns></returns>
        private EnumMousePointPosition MousePointPosition(Size size, MouseEventArgs e)
        {
            // X is tested first, then Y, against a 5-pixel Band inside each edge. For size 100x50:
            // (2,48) gives BottomLeft since 2<5 and 48>45; (50,20) gives MouseDrag; (97,3) gives
            // TopRight.
            if (e.X >= (0 - Band) | e.X <= size.Width | e.Y >= (0 - Band) | e.Y <= size.Height)
            {
                if (e.X < Band)
                {
                    if (e.Y < Band)
                        return EnumMousePointPosition.MouseSizeTopLeft;
                    else if (e.Y > (0 - Band) + size.Height)
                        return EnumMousePointPosition.MouseSizeBottomLeft;
                    else
                        return EnumMousePointPosition.MouseSizeLeft;
                }
                else if (e.X > (0 - Band) + size.Width)
                {
                    if (e.Y < Band)
                        return EnumMousePointPosition.MouseSizeTopRight;
                    else if (e.Y > (0 - Band) + size.Height)
                        return EnumMousePointPosition.MouseSizeBottomRight;
                    else
                        return EnumMousePointPosition.MouseSizeRight;
                }
                else
                {
                    if (e.Y < Band)
                        return EnumMousePointPosition.MouseSizeTop;
                    else if (e.Y > (0 - Band) + size.Height)
                        return EnumMousePointPosition.MouseSizeBottom;
                    else
                        return EnumMousePointPosition.MouseDrag;
                }
            }
            else
                return EnumMousePointPosition.MouseSizeNone;
        }
        #endregion
    }
}
