using System;
using System.Drawing;
using System.Windows.Forms;
using Paway.Windows.Forms;

namespace RegClass
{
    /// <summary>
    /// Registration dialog: shows this machine's code (also as a QR code for sending to the seller),
    /// takes the registration code, checks it through SoftReg and stores it with Reg_Write.
    /// </summary>
    public class Form4 : Form
    {
        private readonly SoftReg softreg = new SoftReg();
        private readonly TextBox txt_mnum = new TextBox { ReadOnly = true, Location = new Point(90, 20), Width = 250 };
        private readonly TextBox txt_rnum = new TextBox { Location = new Point(90, 55), Width = 250 };
        private readonly PictureBox pic_qr = new PictureBox { Location = new Point(355, 12), Size = new Size(120, 120), SizeMode = PictureBoxSizeMode.Zoom };

        public Form4()
        {
            Text = PublicRegVar.SoftName + " 软件注册";
            ClientSize = new Size(490, 150);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Button bt_reg = new Button { Text = "注  册", Location = new Point(90, 95), Size = new Size(100, 30) };
            Button bt_cancel = new Button { Text = "取  消", Location = new Point(240, 95), Size = new Size(100, 30), DialogResult = DialogResult.Cancel };
            bt_reg.Click += bt_reg_Click;
            Controls.AddRange(new Control[] { new Label { Text = "机器码：", Location = new Point(20, 23), AutoSize = true }, txt_mnum,
                new Label { Text = "注册码：", Location = new Point(20, 58), AutoSize = true }, txt_rnum, bt_reg, bt_cancel, pic_qr });
            AcceptButton = bt_reg;
            CancelButton = bt_cancel;
            Load += Form4_Load;
        }

        /// <summary>
        /// The dialog with the licence's term in days (the standalone edition's 软件注册 asks for 360).
        /// </summary>
        public Form4(double days) : this()
        {
            Text += "（有效期" + days + "天）";
        }

        /// <summary>The machine code that the start-up check of this program uses.</summary>
        protected virtual string MachineCode()
        {
            if (string.IsNullOrEmpty(PublicRegVar.machineCode))
                PublicRegVar.machineCode = softreg.getMNum();
            return PublicRegVar.machineCode;
        }

        /// <summary>Checks a non-empty code against the machine code; a right one is stored and sets the registered flag.</summary>
        protected virtual bool Register(string code)
        {
            if (code != softreg.getRNum(PublicRegVar.machineCode).Trim()) return false;
            softreg.Reg_Write(code);
            PublicRegVar.boolreg = true;
            return true;
        }

        private void Form4_Load(object sender, EventArgs e)
        {
            txt_mnum.Text = MachineCode();
            pic_qr.Image = LocalQrCode.CreateImage("软件名称：" + PublicRegVar.SoftName + " 机器码：" + txt_mnum.Text, 4, 2);
        }

        private void bt_reg_Click(object sender, EventArgs e)
        {
            string code = txt_rnum.Text.Trim();
            if (code != "" && Register(code))
            {
                Frm_msg.show("提示！", "注册成功，感谢您的支持！", 1);
                DialogResult = DialogResult.OK;
            }
            else
            {
                Frm_msg.show("提示！", "注册码错误，请核对后重新输入！", 1);
            }
        }
    }
}
