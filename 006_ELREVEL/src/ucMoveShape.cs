/*
 * Derives a scaled bitmap from a mask image and hands it to md.CreateControlRegion on each paint,
 * and, once bound to a control and container, lets that control be dragged with the left mouse
 * button. Setting _BitmapMask keeps the mask and builds bb from it using the inverse of the screen
 * ratio. Dragging runs on the bound control's mouse events: MouseDown records start positions,
 * MouseMove shifts the control by the cursor's screen offset, and MouseUp places it a final time,
 * pulling it back to 0 on an axis where its far edge would lie at or before 0.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace ELREVEL
{
    /// <summary>
    /// 不规则形状控件
    /// </summary>
    public partial class ucMoveShape : UserControl
    {
        #region Variable ucMoveShape
        Bitmap imageMask = null;
        Bitmap bb = null;

        bool IsMoving = false;
        Point pCtrlLastCoordinate = new Point(0, 0);
        Point pCursorOffset = new Point(0, 0);
        Point pCursorLastCoordinate = new Point(0, 0);

        Control ctrl = null;
        /// <summary>
        /// Read once per instance when the field initialiser runs; _BitmapMask scales by its
        /// inverse.
        /// </summary>
        double ratio = md.GetMainScreenRatio();

        #endregion



        /// <summary>
        /// if null , can't move,only for display
        /// </summary>
        private ScrollableControl Containe = null;

        public Bitmap _BitmapMask
        {
            get { return imageMask; }
            set
            {
                imageMask = value;
                bb = md.newBitmap(value, 1 / ratio);

            }
        }

        public ucMoveShape()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
            DoubleBuffered = true;
            AutoScaleMode = AutoScaleMode.None;
        }

        ~ucMoveShape()
        {
            if (bb != null)
                bb.Dispose();
        }

        /// <summary>
        /// No base.OnPaint call is made, so Paint event handlers attached to this control are not
        /// raised; with no mask set nothing is painted.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            if (imageMask != null)
            {
                md.CreateControlRegion(this, bb);
            }
        }

        #region　移动

        private void MouseDown(object sender, MouseEventArgs e)
        {
            if (Containe == null)
            {
                return;
            }
            if (e.Button == MouseButtons.Left)
            {
                IsMoving = true;

                pCtrlLastCoordinate.X = ctrl.Left;
                pCtrlLastCoordinate.Y = ctrl.Top;

                // Cursor.Position is in screen coordinates, so the reference point does not shift
                // as the control moves under the cursor.
                pCursorLastCoordinate.X = Cursor.Position.X;
                pCursorLastCoordinate.Y = Cursor.Position.Y;
            }
        }

        private void MouseMove(object sender, MouseEventArgs e)
        {
            if (Containe == null)
            {
                return;
            }
            if (e.Button == MouseButtons.Left)
            {
                if (IsMoving == true)
                {
                    Point newPoint = new Point(Cursor.Position.X, Cursor.Position.Y);

                    // Example: control started at (50, 40), button pressed at screen (300, 200),
                    // cursor now at (310, 195): offset (10, -5), control moves to (60, 35).
                    pCursorOffset.X = newPoint.X - pCursorLastCoordinate.X;
                    pCursorOffset.Y = newPoint.Y - pCursorLastCoordinate.Y;

                    ctrl.Left = pCtrlLastCoordinate.X + pCursorOffset.X;
                    ctrl.Top = pCtrlLastCoordinate.Y + pCursorOffset.Y;
                }
            }
        }

        private void MouseUp(object sender, MouseEventArgs e)
        {
            if (Containe == null)
            {
                return;
            }
            if (IsMoving == true)
            {
                // A click without movement returns early, leaving the control where it started.
                if (pCursorOffset.X == 0 && pCursorOffset.Y == 0)
                {
                    return;
                }

                // Example: start left 10, offset -200, width 100 gives 10 - 200 + 100 = -90, so
                // Left is set to 0 instead.
                if (pCtrlLastCoordinate.X + pCursorOffset.X + ctrl.Width > 0)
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
                // The offset is cleared so the next click without movement takes the early return
                // above.
                pCursorOffset.X = 0;
                pCursorOffset.Y = 0;
            }
        }

        /// <summary>
        /// Must be called before dragging works, since every mouse handler returns at once while
        /// Containe is null; the handlers go on c, not on this control, and each call adds another
        /// set.
        /// </summary>
        public void ControlMoveResize(Control c, ScrollableControl parentContain)
        {
            ctrl = c;
            Containe = parentContain;

            ctrl.MouseDown += new MouseEventHandler(MouseDown);
            ctrl.MouseMove += new MouseEventHandler(MouseMove);
            ctrl.MouseUp += new MouseEventHandler(MouseUp);
        } 

        #endregion
    }
}
