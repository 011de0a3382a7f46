/*
 * Login window: an unregistered copy skips the name check and starts the exam as a fixed trial
 * user, while a registered one needs a name found in 用户信息. Success records the name and start time
 * in MyModule, opens WindowExam and closes this window.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows;
using System.Windows.Controls;


namespace WpfFeelSystem
{
    public partial class Window_Login : System.Windows.Window
    {
        private DataTable dt;
        private MyModule MyMc = new MyModule();

        public Window_Login()
        {
            InitializeComponent();
            MyModule.SetPhoto(this.grid1, "3", "背景图片");
            // The prefilled text tells an unregistered user that the button logs in directly.
            if (!MyModule.boolreg)
            {
                this.text_name.Text = "直接登陆";
            }
        }

        private void btn_login_Click(object sender, RoutedEventArgs e)
        {
            // Fixed trial identity; no database query runs on this path.
            if (!MyModule.boolreg)
            {
                MyModule.str_gonghao = "888888";
                MyModule.str_name = "试用版用户";
                // First pattern of the current culture's 'f' formats, full date with short time.
                MyModule.time_examstart = DateTime.Now.GetDateTimeFormats('f')[0].ToString();
                WindowExam examination = new WindowExam();
                examination.Show();
                this.Close();
                return;
            }
            // Checked before Trim, so a name of only spaces passes here and is then looked up as
            // an empty string.
            if (string.IsNullOrEmpty(this.text_name.Text))
            {
                MessageBox.Show("请输入姓名", "提示!");
                return;
            }
            // The typed name is bound to the ? by position, never joined into the SQL text.
            this.dt = this.MyMc.getDataTable("select * from 用户信息 where 姓名=?", new OleDbParameter("@姓名", this.text_name.Text.Trim()));
            int i = this.dt.Rows.Count;
            if (i > 0)
            {
                // Keeps the first matching row's name as stored, not the typed text.
                MyModule.str_name = this.dt.Rows[0]["姓名"].ToString();
                MyModule.time_examstart = DateTime.Now.GetDateTimeFormats('f')[0].ToString();
                WindowExam examination = new WindowExam();
                examination.Show();
                this.Close();
            }
            else
            {
                MessageBox.Show("姓名输入错误", "提示！");
            }
        }

        private void btn_tc_Click(object sender, RoutedEventArgs e)
        {
            System.Windows.Application.Current.Shutdown();
        }
    }
}
