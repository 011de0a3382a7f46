/*
 * Lets another control be dragged with the left mouse button. When a mask image is set, it also
 * reshapes this control on every paint by passing itself and the mask to md.CreateControlRegion.
 * ControlMoveResize must run first: it stores the control to move and a container, and hooks the
 * three mouse handlers onto that control. A press records the control's position and the screen
 * cursor, and each move places the control at that start plus the cursor's travel. A release pins
 * an edge to 0 if the control has left the area entirely on that side.
 */
using System.Drawing;
using System.Windows.Forms;
namespace ELREVEL.CTRL 
{
    public class IrregularShape : UserControl
    {
        private bool IsMoving = false;
        private Point pCtrlLastCoordinate = new Point(0, 0);//记录最后一次移动的位置
        private Point pCursorOffset = new Point(0, 0); //记录每次移动的相对位置
        /// <summary>
        /// Cursor position on screen at the press; each move measures travel from here rather than
        /// from the previous move event.
        /// </summary>
        private Point pCursorLastCoordinate = new Point(0, 0);
        private Control ctrl = null;
        /// <summary>
        /// Only checked for null: every mouse handler does nothing until ControlMoveResize has
        /// supplied a container.
        /// </summary>
        private ScrollableControl Containe = null;
        public Image _BitmapMask
        {
            get { return imageMask; }
            set
            {
                imageMask = value;
            }
        }//虚拟区域设定
        private Image imageMask = null;  //图形用于截取区域
        public IrregularShape()
        {
            this.SetStyle(ControlStyles.UserPaint
                    | ControlStyles.AllPaintingInWmPaint
                    | ControlStyles.DoubleBuffer, true);
            this.DoubleBuffered = true;
            this.AutoScaleMode = AutoScaleMode.Inherit;
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            // The mask is cast to Bitmap, so an assigned Image of another kind throws here; this
            // override paints nothing else.
            if (imageMask != null)
            {
                md.CreateControlRegion(this,(Bitmap)  imageMask);
            }
        }

        /* 重载设置窗口移动的函数 */
        private void MouseDown(object sender, MouseEventArgs e)
        {
            if (Containe == null)
                return;
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                IsMoving = true;//设置移动的标记
                // ctrl.Left/Top are parent coordinates and Cursor.Position is in screen
                // coordinates, but only the cursor's difference is added to the start, so the two
                // frames never mix.
                pCtrlLastCoordinate.X = ctrl.Left;//获取每次移动起始点的像素
                pCtrlLastCoordinate.Y = ctrl.Top;
                pCursorLastCoordinate.X = Cursor.Position.X;//获取光标位置
                pCursorLastCoordinate.Y = Cursor.Position.Y;
            }
        }
        private void MouseMove(object sender, MouseEventArgs e)
        {
            if (Containe == null)
                return;
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                if (IsMoving)
                {
                    Point pCur = new Point(Cursor.Position.X, Cursor.Position.Y);
                    //记录偏差
                    pCursorOffset.X = (pCur.X - pCursorLastCoordinate.X);
                    pCursorOffset.Y = (pCur.Y - pCursorLastCoordinate.Y);
                    ctrl.Left = pCtrlLastCoordinate.X + pCursorOffset.X;//移动控件
                    ctrl.Top = pCtrlLastCoordinate.Y + pCursorOffset.Y;
                }
            }
        }
        private void MouseUp(object sender, MouseEventArgs e)
        {
            if (Containe == null)
                return;
            if (IsMoving)
            {
                if (pCursorOffset.X == 0 && pCursorOffset.Y == 0)
                {
                    return;
                }
                // Example: Left 50, Width 100 and travel -160 give 50-160+100 = -10, so the
                // control is wholly off the left and Left becomes 0; travel -140 gives 10, so Left
                // stays -90 and the control stays partly visible.
                if (pCtrlLastCoordinate.X + pCursorOffset.X + ctrl.Width > 0)  //控件完全移出左侧时归零
                {
                    ctrl.Left = pCtrlLastCoordinate.X + pCursorOffset.X;
                }
                else
                {
                    ctrl.Left = 0;
                }
                if (pCtrlLastCoordinate.Y + pCursorOffset.Y + ctrl.Height > 0)
                {
                    ctrl.Top = pCtrlLastCoordinate.Y + pCursorOffset.Y;
                }
                else
                {
                    ctrl.Top = 0;
                }
                //各自清零
                pCursorOffset.X = 0;
                pCursorOffset.Y = 0;
            }
        }
        public void ControlMoveResize(Control c, ScrollableControl parentContain)//限定窗口移动范围在窗口内
        {
            ctrl = c;
            Containe = parentContain;
            ctrl.MouseDown += new System.Windows.Forms.MouseEventHandler(MouseDown);
            ctrl.MouseMove += new System.Windows.Forms.MouseEventHandler(MouseMove);
            ctrl.MouseUp += new System.Windows.Forms.MouseEventHandler(MouseUp);
        }
    }
}
