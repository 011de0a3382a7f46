using System;
using System.Drawing;
using System.Windows.Forms;

namespace QuaveZa
{
    /// <summary>
    /// 欢迎界面: shown once at start, after the registration check; names the software and whether this copy is
    /// registered, and closes on 进入系统.
    /// </summary>
    public class Frm_wel : Form
    {
        public Frm_wel()
        {
            Text = "欢迎";
            ClientSize = new Size(420, 170);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Label lb_name = new Label { Text = "欢迎使用" + MyModule.SoftName, Font = new Font("微软雅黑", 15F, FontStyle.Bold), Location = new Point(20, 20), Size = new Size(380, 40) };
            Label lb_reg = new Label { Text = MyModule.boolreg ? "正式版" : "试用版：注册后可解除试用限制", Location = new Point(22, 70), Size = new Size(380, 20) };
            Button bt_ok = new Button { Text = "进入系统", DialogResult = DialogResult.OK, Location = new Point(160, 115), Size = new Size(100, 30) };
            Controls.AddRange(new Control[] { lb_name, lb_reg, bt_ok });
            AcceptButton = CancelButton = bt_ok;
        }
    }
}
