// Stand-in for Paway.Windows.Forms.QQButton (third-party skin library, not served): a Button whose
// background shows NormalImage, MoveImage under the mouse and DownImage while pressed.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Paway.Windows.Forms
{
    public class QQButton : Button
    {
        private Image normalImage;
        private bool isShowBorder = true;

        public QQButton()
        {
            FlatStyle = FlatStyle.Flat;
            BackgroundImageLayout = ImageLayout.Stretch;
        }

        public Image NormalImage
        {
            get { return normalImage; }
            set { normalImage = value; BackgroundImage = value; }
        }

        public Image MoveImage { get; set; }

        public Image DownImage { get; set; }

        public bool IsShowBorder
        {
            get { return isShowBorder; }
            set { isShowBorder = value; FlatAppearance.BorderSize = value ? 1 : 0; }
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            BackgroundImage = MoveImage ?? NormalImage;
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            BackgroundImage = NormalImage;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            BackgroundImage = DownImage ?? NormalImage;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            BackgroundImage = ClientRectangle.Contains(e.Location) ? MoveImage ?? NormalImage : NormalImage;
        }
    }
}
