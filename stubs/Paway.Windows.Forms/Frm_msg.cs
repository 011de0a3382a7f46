// Stand-in for Paway.Windows.Forms.Frm_msg (third-party skin library, not served): a modal message
// box; mode 1 informs (OK), mode 2 asks (OK and Cancel). It returns true when OK is chosen.
using System.Drawing;
using System.Windows.Forms;

namespace Paway.Windows.Forms
{
    public static class Frm_msg
    {
        public static bool show(string title, string text, int mode)
        {
            return show(title, text, mode, new Size(300, 170));
        }

        public static bool show(string title, string text, int mode, Size size)
        {
            using (Form form = new Form { Text = title, Size = size, StartPosition = FormStartPosition.CenterScreen, FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false })
            {
                FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
                Button ok = new Button { Text = "确定", DialogResult = DialogResult.OK, Height = 28 };
                if (mode == 2)
                {
                    Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Height = 28 };
                    buttons.Controls.Add(cancel);
                    form.CancelButton = cancel;
                }
                buttons.Controls.Add(ok);
                form.AcceptButton = ok;
                form.Controls.Add(new Label { Text = text, Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter, Padding = new Padding(8) });
                form.Controls.Add(buttons);
                form.ActiveControl = ok;
                return form.ShowDialog() == DialogResult.OK;
            }
        }
    }
}
