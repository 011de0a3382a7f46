using System;
using System.Drawing;
using System.Windows.Forms;
using DataClass.EncryptStr;

namespace MyProject
{
    /// <summary>
    /// 网络参数配置: the database server, database name and password, kept in config.ini (系统设置: ip地址,
    /// 数据库名称 and 数据库, the last two encrypted, as the main forms read them). OK saves them, points the
    /// connection at them and closes only when it opens; a setting that does not open changes nothing.
    /// </summary>
    public class FormConfig : Form
    {
        private readonly TextBox tb_ip = new TextBox { Location = new Point(110, 20), Width = 200 };
        private readonly TextBox tb_db = new TextBox { Location = new Point(110, 55), Width = 200 };
        private readonly TextBox tb_pwd = new TextBox { Location = new Point(110, 90), Width = 200, UseSystemPasswordChar = true };

        public FormConfig()
        {
            Text = "网络参数配置";
            ClientSize = new Size(340, 170);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            string[] captions = { "服务器地址:", "数据库名称:", "数据库密码:" };
            for (int i = 0; i < captions.Length; i++)
            {
                Controls.Add(new Label { Text = captions[i], Location = new Point(20, 23 + 35 * i), AutoSize = true });
            }
            Controls.Add(tb_ip);
            Controls.Add(tb_db);
            Controls.Add(tb_pwd);
            Button bt_ok = new Button { Text = "确定", Location = new Point(110, 128), Size = new Size(90, 28) };
            Button bt_cancel = new Button { Text = "取消", Location = new Point(220, 128), Size = new Size(90, 28), DialogResult = DialogResult.Cancel };
            bt_ok.Click += bt_ok_Click;
            Controls.Add(bt_ok);
            Controls.Add(bt_cancel);
            AcceptButton = bt_ok;
            CancelButton = bt_cancel;
            tb_ip.Text = Class_Function.ReadIniStr("系统设置", "ip地址");
            string db = Class_Function.ReadIniStr("系统设置", "数据库名称");
            tb_db.Text = string.IsNullOrEmpty(db) ? "" : EncryptStr.Decrypt(db);
            string pwd = Class_Function.ReadIniStr("系统设置", "数据库");
            tb_pwd.Text = string.IsNullOrEmpty(pwd) ? "" : EncryptStr.Decrypt(pwd);
        }

        /// <summary>
        /// Points MyModule's connection at the three settings and tells whether it opens; only then writes them,
        /// else the connection is put back as it was.
        /// </summary>
        public static bool Save(string ip, string database, string password)
        {
            string before = MyModule.m_str_sqlcon;
            MyModule.m_str_sqlcon = "Provider=sqloledb;Data Source=" + ip + ",1433;Database=" + database + ";User id=sa;PWD=" + password + "";
            MyModule MyMc = new MyModule();
            bool ok = MyMc.getcon() != null;
            MyMc.con_close();
            if (!ok)
            {
                MyModule.m_str_sqlcon = before;
                return false;
            }
            Class_Function.WriteIni("系统设置", "ip地址", ip);
            Class_Function.WriteIni("系统设置", "数据库名称", EncryptStr.Encrypt(database));
            Class_Function.WriteIni("系统设置", "数据库", EncryptStr.Encrypt(password));
            return true;
        }

        private void bt_ok_Click(object sender, EventArgs e)
        {
            if (tb_ip.Text.Trim() == "" || tb_db.Text.Trim() == "")
            {
                MessageBox.Show("请输入服务器地址和数据库名称！", "提示！");
                return;
            }
            if (Save(tb_ip.Text.Trim(), tb_db.Text.Trim(), tb_pwd.Text))
            {
                DialogResult = DialogResult.OK;
            }
        }
    }
}
