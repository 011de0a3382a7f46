/*
 * Main client window of the exam system. The constructor builds the database connection string
 * from INI settings and opens a configuration dialog if no connection is obtained. Load then runs
 * the registration check, forces a login and fills the subject list. A tool bar of seven items
 * drives a tab control whose headers are hidden: indices 0 to 5 pick tabs in the order they were
 * added, and index 6 opens the tutorial dialog. Whenever the tab, the subject or window activation
 * changes, the control on the current tab is reinitialised, with CommonClass.kemu and
 * CommonClass.ExamType set here as shared state.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataClass;
using DataClass.Utils;
using RegClass;
using MyProject;

namespace NetExamSytem
{
    public partial class Frm_Main : Paway.Windows.Forms._360Form
    {
        /// <summary>
        /// Shared helper for the subject query, the network check in the tutorial and version-check
        /// paths.
        /// </summary>
        DataClass.MyModule MyMc = new DataClass.MyModule();
        public Frm_Main()
        {
            try
            {
                InitializeComponent();
                // The title is set here and again in Frm_main_Load.
                this.Text = PublicRegVar.proinfo.brand + "网络版考试系统客户端";

                // Each of the three settings falls back to a built-in default when its INI value
                // is missing or empty; the database name and password are stored encrypted and
                // decrypted only when present.
                string ip = DataClass.Class_Function.ReadIniStr("系统设置", "ip地址");
                if (string.IsNullOrEmpty(ip))
                {
                    ip = "203.0.113.10";
                }

                string dbname = DataClass.Class_Function.ReadIniStr("系统设置", "数据库名称");
                if (string.IsNullOrEmpty(dbname))
                {
                    dbname = "DbNetExamSytem";
                }
                else
                {
                    dbname = DataClass.EncryptStr.EncryptStr.Decrypt(dbname);
                }

                string pwd = DataClass.Class_Function.ReadIniStr("系统设置", "数据库");
                if (string.IsNullOrEmpty(pwd))
                {
                    pwd = "<db-password>";
                }
                else
                {
                    pwd = DataClass.EncryptStr.EncryptStr.Decrypt(pwd);
                }

                // This is a static field, so it must be assigned before the new MyModule instance
                // below tries to connect; the port is appended to the host with a comma, giving
                // host plus ",1433".
                MyModule.m_str_sqlcon = "Provider=sqloledb;Data Source=" + ip + "," + 1433 + ";Database=" + dbname + ";User id=sa;PWD=" + pwd;
                if (new MyModule().getcon() == null)
                {
                    // With no connection the user can edit the settings in FormConfig; any result
                    // other than OK only shows a warning, and startup continues.
                    Form f = new FormConfig();
                    f.ShowDialog();
                    if (f.DialogResult != DialogResult.OK)

                        Paway.Windows.Forms.Frm_msg.show("提示！", "数据库参数配置错误，系统无法正常访问数据库！", 1);
                }
                lb_time.Text = PublicRegVar.proinfo.worker;
                // Shrinks the tab headers so that navigation happens through toolBar1 alone.
                tabControl1.ItemSize = new System.Drawing.Size(0, 1);

                // The designer creates all seven tool items hidden and this loop shows them; only
                // seven items exist, so the bound must stay at 7.
                for (int i = 0; i < 7; i++)
                {
                    toolBar1.Items[i].Visible = true;
                }
            }
            catch (Exception ex)
            {
                DialogUtil.Tip(ex);
                LogHelper.AppendLog(ex);
            }

        }

        /// <summary>
        /// Index 6 has no tab, because the tab control has six pages (0 to 5), so it opens the
        /// tutorial and returns before SelectedIndex is assigned. Other indices map one-to-one,
        /// e.g. 3 selects tab_jilu.
        /// </summary>
        private void toolBar1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (toolBar1.SelectedIndex == 6)
            {
                ts_jiaocheng_Click(sender, e);
                return;
            }
            tabControl1.SelectedIndex = toolBar1.SelectedIndex;
        }

        private void Frm_main_Load(object sender, EventArgs e)
        {

            CommonClass.UserType = "网络版用户";
            this.Text = PublicRegVar.proinfo.brand + "网络版考试系统客户端";
            LogHelper.softname = PublicRegVar.SoftName = "顶伯网络版考试系统客户端";//日志记录部分
            MyModule.softversion = Properties.Resources.Version;
            this.toolStripStatusLabel8.Text = MyModule.softversion;
            MyModule.UpdateUrl = Properties.Settings.Default.UpdateUrl;
            MyModule.DownLoadUrl = "http://www.exam-soft.example/DbnetexamSystem.msi";

            // When the registration check fails, the title shows the remaining trials: with num at
            // 3 it says 7 remaining.
            SoftReg reg = new SoftReg();
            PublicRegVar.boolreg = reg.CheckReg();
            LogHelper.orderid = PublicRegVar.orderid;
            //给客户端日志类赋订单号变量值
            if (!PublicRegVar.boolreg)
            {
                int num = reg.tishi();
                this.Text = this.Text + "客户端【试用版】" + "   您还有" + (10 - num).ToString() + "次试用机会!";
            }
            else
            {
                bt_zhuce.Visible = false;
            }

            Login login = new Login("用户信息");
            login.ShowDialog();//必须先登录，然后才能获取用户名称和用户级别！
            // The query filters on CommonClass.UserId, so it must run after the login dialog; if
            // the list is empty, kemu becomes null through the ?. operator.
            MyMc.KemuInfo(cmb_kemu, "select 科目 from 科目 a inner join 用户科目 b on a.序号=b.kemuid and b.userid=" + CommonClass.UserId, "科目");
            CommonClass.kemu = cmb_kemu.SelectedItem?.ToString();
        }



        /// <summary>
        /// Each selected page reinitialises its own control on entry. The same chain runs in
        /// Frm_main_Activated and cmb_kemu_SelectedIndexChanged, so a change made to one belongs in
        /// all three.
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabControl1.SelectedTab == tab_jilu)
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_wrong)//错题
            {
                control_WrongQues1.ini();
            }
            if (tabControl1.SelectedTab == tab_pra)
            {
                control_Practice1.ini();
            }
            if (tabControl1.SelectedTab == tab_exam)
            {
                // Set before ini() runs, so the value is already in place when the exam control
                // initialises.
                CommonClass.ExamType = "模拟考试";
                control_Exam1.ini();
            }
            if (tabControl1.SelectedTab == tab_test)
            {
                control_Test1.ini();
            }
        }

        /// <summary>
        /// Uses a cached image next to the executable first. Failing that, a QR image is generated
        /// only if the software is registered, both network checks pass and an order id exists;
        /// otherwise the built-in resource image is shown.
        /// </summary>
        private void ts_jiaocheng_Click(object sender, EventArgs e)
        {
            Image img = null;
            string url = Application.StartupPath + @"\" + PublicRegVar.SoftName + "temp.jpg";
            if (File.Exists(url))
            {
                img = Image.FromFile(url);
            }
            else if (PublicRegVar.boolreg && MyMc.boolnet() && DataClass.Myclass.boolConnect() && !string.IsNullOrEmpty(PublicRegVar.orderid))
            {
                img = MakeQRClass.MakeQr(PublicRegVar.SoftName, PublicRegVar.orderid);
            }
            else
            {
                img = Properties.Resources.顶伯网络版考试系统;
            }
            List<Image> lis = new List<Image>();
            lis.Add(img);
            // The dialog is placed using this window's location and size, and the single image is
            // zoomed to fit.
            Frm_tishi jc = new Frm_tishi(this.Location, this.Size, lis, "微信扫描二维码，查看软件相关教程") { pic = { BackgroundImageLayout = ImageLayout.Zoom } };
            jc.ShowDialog();

        }


        /// <summary>
        /// When CommonClass.exit is already true the window closes without asking; otherwise
        /// declining the prompt cancels the close.
        /// </summary>
        private void Frm_main_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!CommonClass.exit)
            {
                if (!Paway.Windows.Forms.Frm_msg.show("提示！", "您确定要退出吗？", 2))
                {
                    e.Cancel = true;
                    return;
                }
            }
        }

        private void Frm_main_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Ends the application, so any other open forms close along with the main window.
            Application.Exit();
        }

        private void bt_zhuce_Click(object sender, EventArgs e)
        {
            Form4 reg = new Form4();
            reg.ShowDialog();

        }

        private void ts_zhuce_Click(object sender, EventArgs e)
        {
            bt_zhuce_Click(sender, e);
        }

        /// <summary>
        /// Repeats the tab refresh each time the window regains focus, for example after a dialog
        /// such as the login or registration form closes.
        /// </summary>
        private void Frm_main_Activated(object sender, EventArgs e)
        {
            if (tabControl1.SelectedTab == tab_jilu)
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_wrong)//错题
            {
                control_WrongQues1.ini();
            }
            if (tabControl1.SelectedTab == tab_pra)
            {
                control_Practice1.ini();
            }
            if (tabControl1.SelectedTab == tab_exam)
            {
                CommonClass.ExamType = "模拟考试";
                control_Exam1.ini();
            }
            if (tabControl1.SelectedTab == tab_test)
            {
                control_Test1.ini();
            }
        }

        private void ts_shengji_Click(object sender, EventArgs e)
        {
            toolStripStatusLabel9_Click(sender, e);
        }

        private void cmb_kemu_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Stores the chosen subject before refreshing, so the current tab reloads for the new
            // subject.
            CommonClass.kemu = cmb_kemu.SelectedItem.ToString();
            if (tabControl1.SelectedTab == tab_jilu)
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_wrong)//错题
            {
                control_WrongQues1.ini();
            }
            if (tabControl1.SelectedTab == tab_pra)
            {
                control_Practice1.ini();
            }
            if (tabControl1.SelectedTab == tab_exam)
            {
                CommonClass.ExamType = "模拟考试";
                control_Exam1.ini();
            }
            if (tabControl1.SelectedTab == tab_test)
            {
                control_Test1.ini();
            }
        }

        /// <summary>
        /// Shows the version dialog only when both network checks pass; otherwise the message
        /// includes the running version string.
        /// </summary>
        private void toolStripStatusLabel9_Click(object sender, EventArgs e)
        {
            if (MyMc.boolnet() && DataClass.Myclass.boolConnect())
            {
                FormVersion f = new FormVersion();
                f.ShowDialog();
            }
            else
                Paway.Windows.Forms.Frm_msg.show("提示！", "网络连接不正常，请联网后再试！" + Environment.NewLine + MyModule.softversion, 1);
        }

        private void 退出系统ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Repeats the index-6 check on every click of the tool bar, whether or not the selected
        /// index changed.
        /// </summary>
        private void toolBar1_Click(object sender, EventArgs e)
        {
            if (toolBar1.SelectedIndex == 6)
            {
                ts_jiaocheng_Click(sender, e);
            }
        }

        private void 网络参数配置ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormConfig f = new FormConfig();
            f.ShowDialog();
        }

        /// <summary>
        /// The components container owns contextMenuStrip3, which was created with it in
        /// InitializeComponent, so disposing the container releases the menu.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
