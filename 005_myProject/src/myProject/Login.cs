/*
 * Login form that checks a user name and password against the table named by the constructor
 * argument. On a match it stores the user's name, group and id in CommonClass and closes. The flag
 * field marks a close as intended. It is set on a successful login or after a confirmed exit, so
 * Login_FormClosing prompts only when the window is closed some other way. On load the form may
 * prefill admin credentials and switch to English through LanguageSwitch. button1_Click exports
 * the form's control texts to a .resx file through ResourceFileManager.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace MyProject
{
    public partial class Login : Paway.Windows.Forms.Frm_Base
    {
        /// <summary>
        /// Set before every programmatic Close or Application.Exit, so the FormClosing handler does
        /// not ask a second time.
        /// </summary>
        bool flag = false;
        DataClass.MyModule MyMc = new DataClass.MyModule();
        /// <summary>
        /// Table name used in the login query. Only the constructors that take a type argument set
        /// it.
        /// </summary>
        string tablename;

        public Login()
        {
            InitializeComponent();
        }
        public Login(string type)
        {
            InitializeComponent();
            this.tablename = type;
        }
        public Login(string type,Image image)
        {
            InitializeComponent();
            this.BackgroundImage = image;
            this.tablename = type;
        }

        private void Login_Load(object sender, EventArgs e)
        {
            // When RegClass.PublicRegVar.boolreg is false, the fields are prefilled with
            // admin/admin.
            if (!RegClass.PublicRegVar.boolreg)
            {
                this.yonghuming.Text = "admin";
                this.mima.Text = "admin";
            }
            this.yonghuming.Focus();

            // 加载语言设置
            if (DataClass.Class_Function.ReadIniStr("系统设置", "语言", "中文") == "English")
            {
                // English is applied only when the ini value under 系统设置/语言 equals "English"
                // exactly. The default 中文 and any other value keep the designer texts.
                LanguageSwitch.ApplyLanguage(this, "Myproject.Resource3");
            }

        }
        private void mima_KeyPress(object sender, KeyPressEventArgs e)
        {
            //判断按键是不是回车键
            if (e.KeyChar == (char)13)
            {
                button3_Click(sender, e);
            }
        }
        private void button3_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.yonghuming.Text))
            {
                MessageBox.Show("请输入用户名", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            if (string.IsNullOrEmpty(this.mima.Text))
            {
                MessageBox.Show("请输入密码", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // Both inputs are trimmed and have single quotes doubled before being concatenated
            // into the query. The emptiness checks above test the untrimmed text, so a value of
            // only spaces passes them and is then searched as an empty string.
            DataTable dt = MyMc.getDataTable("select * from " + tablename + " where 用户名='" + this.yonghuming.Text.Trim().Replace("'", "''") + "' and 密码='" + this.mima.Text.Trim().Replace("'", "''") + "'");
            if (dt.Rows.Count > 0)
            {
                // Only the first matching row is used. Names stores the untrimmed text as typed.
                CommonClass.Names = this.yonghuming.Text;
                CommonClass.ManageNumber = dt.Rows[0]["组别"].ToString();
                CommonClass.UserId = dt.Rows[0]["序号"].ToString();
                // Set before Close so Login_FormClosing lets the form close without a prompt.
                flag = true;
                this.Close();
            }
            else
            {
                MessageBox.Show("用户名或密码错误", "提示！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
        private void button4_Click(object sender, EventArgs e)
        {
            if (Paway.Windows.Forms.Frm_msg.show("提示!", "确定退出系统吗？", 2))
            {
                CommonClass.exit = true;
                // Application.Exit raises FormClosing on open forms, so the flag must be set
                // before calling it to avoid a second confirmation.
                flag = true;
                Application.Exit();
            }
        }
        private void Login_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!flag)
            {
                if (Paway.Windows.Forms.Frm_msg.show("提示!", "确定退出系统吗？", 2))
                {
                    CommonClass.exit = true;
                    flag = true;
                    System.Windows.Forms.Application.Exit();
                }
                else
                {
                    // Cancelling keeps the login window open when the user declines to exit.
                    e.Cancel = true;
                }
            }
        }

        private void button1_Click(object sender, EventArgs e)
        {
            using (SaveFileDialog saveDialog = new SaveFileDialog())
            {
                saveDialog.Filter = "资源文件 (*.resx)|*.resx";
                saveDialog.Title = "保存资源文件";
                saveDialog.FileName = "FormResources"; // 默认文件名

                if (saveDialog.ShowDialog() == DialogResult.OK)
                {
                    // 获取文件名（不含扩展名）
                    string baseNameWithCulture = Path.GetFileNameWithoutExtension(saveDialog.FileName);

                    // 构建完整路径（包括目录）
                    string fullFilePath = Path.Combine(
                        Path.GetDirectoryName(saveDialog.FileName),
                        baseNameWithCulture
                    );

                    // 调用导出方法
                    ResourceFileManager.ExportControlsToResourceFile(this, fullFilePath, "zh-CN");

                    MessageBox.Show("资源文件已成功创建！", "操作完成",
                        MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }
    }
}
