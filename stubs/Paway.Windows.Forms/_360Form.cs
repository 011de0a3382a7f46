// Stand-in for Paway.Windows.Forms._360Form and ESysButton (third-party skin library, not served):
// a plain Form; the strip left by the callers' top padding holds a button that opens SysMenus.
using System.Drawing;
using System.Windows.Forms;

namespace Paway.Windows.Forms
{
    public enum ESysButton { Normal, Close }

    public class _360Form : Form
    {
        private ESysButton sysButton = ESysButton.Normal;

        public _360Form()
        {
            ResizeRedraw = true;
        }

        public ContextMenuStrip SysMenus { get; set; }

        /// <summary>Close shows only the close box.</summary>
        public ESysButton SysButton
        {
            get { return sysButton; }
            set { sysButton = value; MinimizeBox = MaximizeBox = value != ESysButton.Close; }
        }

        private Rectangle MenuButton => new Rectangle(ClientSize.Width - 30, 2, 26, 20);

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (SysMenus != null)
                TextRenderer.DrawText(e.Graphics, "▼", Font, MenuButton, ForeColor);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (SysMenus != null && MenuButton.Contains(e.Location))
                SysMenus.Show(this, new Point(MenuButton.Left, MenuButton.Bottom));
        }
    }
}
