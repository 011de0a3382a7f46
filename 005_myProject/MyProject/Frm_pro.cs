using System.Drawing;
using System.Windows.Forms;

namespace MyProject
{
    /// <summary>
    /// Progress window of a long job (batch pictures, shuffled answers): centred over the calling form, whose
    /// location and size it is given; shuzhi(n) shows n of max done.
    /// </summary>
    public class Frm_pro : Form
    {
        private readonly ProgressBar bar = new ProgressBar { Location = new Point(15, 15), Size = new Size(330, 23) };
        private readonly Label lab = new Label { Location = new Point(15, 45), Size = new Size(330, 20), TextAlign = ContentAlignment.MiddleCenter };

        public Frm_pro(int max, Point location, Size size)
        {
            ClientSize = new Size(360, 75);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ControlBox = false;
            ShowInTaskbar = false;
            TopMost = true;
            StartPosition = FormStartPosition.Manual;
            Location = new Point(location.X + (size.Width - Width) / 2, location.Y + (size.Height - Height) / 2);
            bar.Maximum = max > 0 ? max : 1;
            Controls.Add(bar);
            Controls.Add(lab);
            shuzhi(0);
        }

        /// <summary>
        /// 显示进度：已完成的个数
        /// </summary>
        public void shuzhi(int value)
        {
            bar.Value = System.Math.Max(0, System.Math.Min(value, bar.Maximum));
            lab.Text = value + " / " + bar.Maximum;
        }
    }
}
