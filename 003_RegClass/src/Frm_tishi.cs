using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace RegClass
{
    /// <summary>
    /// Tip window over the calling form: shows the given pictures one at a time in pic (a click
    /// shows the next one) with an optional line of text under them.
    /// </summary>
    public class Frm_tishi : Form
    {
        public PictureBox pic = new PictureBox { Dock = DockStyle.Fill, BackgroundImageLayout = ImageLayout.Stretch, Cursor = Cursors.Hand };
        private readonly List<Image> images;
        private int index;

        public Frm_tishi(Point location, Size size, List<Image> images, string tip = "")
        {
            this.images = images ?? new List<Image>();
            Text = "提示";
            ShowIcon = false;
            ShowInTaskbar = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.Manual;
            Size = new Size(size.Width * 2 / 3, size.Height * 5 / 6);
            Location = new Point(location.X + (size.Width - Width) / 2, location.Y + (size.Height - Height) / 2);
            Controls.Add(pic);
            if (!string.IsNullOrEmpty(tip))
                Controls.Add(new Label { Text = tip, Dock = DockStyle.Bottom, Height = 30, TextAlign = ContentAlignment.MiddleCenter, Font = new Font(Font.FontFamily, 12F) });
            if (this.images.Count > 0)
                pic.BackgroundImage = this.images[0];
            pic.Click += (s, e) =>
            {
                if (this.images.Count > 0)
                    pic.BackgroundImage = this.images[index = (index + 1) % this.images.Count];
            };
        }
    }
}
