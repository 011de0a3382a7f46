/*
 * Main window of the networked exam system's admin side. The constructor builds a shared SQL
 * Server OLE DB connection string from INI settings and opens the config dialog if no connection
 * can be made. Load then records version and registration state, shows the login dialog and fills
 * the subject list for the logged-in manager's group. Tab headers are hidden so the toolbar drives
 * page switching. Both tab changes and subject changes re-run the selected page's init, so each
 * page reads the subject kept in CommonClass.kemu.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Paway.Windows.Forms;
using DataClass;
using MyProject;
using DataClass.EncryptStr;
using DataClass.Utils;

namespace TorviVo
{
    public partial class Frm_Main : _360Form
    {
        /// <summary>
        /// Shared helper instance used for loading the subject list and for the network checks.
        /// </summary>
        MyModule MyMc = new MyModule();

        public Frm_Main()
        {
            try
            {
                InitializeComponent();
                this.Text = RegClass.PublicRegVar.proinfo.brand + "网络版考试系统管理端";
                lb_time.Text = RegClass.PublicRegVar.proinfo.worker;
                // An empty IP setting falls back to a built-in default.
                string ip = Class_Function.ReadIniStr("系统设置", "ip地址");
                if (string.IsNullOrEmpty(ip))
                    ip = "203.0.113.10";
                string databasename = Class_Function.ReadIniStr("系统设置", "数据库名称");
                // Only a non-empty stored name is decrypted; the default is used as it stands.
                if (string.IsNullOrEmpty(databasename))
                    databasename = "DbNetExamSytem_new";
                else
                    databasename = EncryptStr.Decrypt(databasename);
                string password = Class_Function.ReadIniStr("系统设置", "数据库");
                if (string.IsNullOrEmpty(password))
                    password = "<db-password>";
                else
                    password = EncryptStr.Decrypt(password);
                // This static string is shared by every MyModule instance, so it must be set
                // before any getcon call. The port is always 1433: an IP value "h" gives "Data
                // Source=h,1433".
                MyModule.m_str_sqlcon = "Provider=sqloledb;Data Source=" + ip + ",1433;Database=" + databasename + ";User id=sa;PWD=" + password + "";
                // A null connection opens the config dialog. If it is not confirmed, only a
                // message is shown and construction continues.
                if (new MyModule().getcon() == null)
                {
                    Form config = new FormConfig();
                    config.ShowDialog();
                    if (config.DialogResult != DialogResult.OK)
                    {
                        Frm_msg.show("提示！", "数据库参数配置错误，系统无法正常访问数据库！", 1);
                    }
                }

                // With SizeMode Fixed, this size shrinks the tab headers so pages are chosen only
                // through toolBar1.
                tabControl1.ItemSize = new Size(0,1);
                // The designer adds seven toolbar items, all hidden; this shows all of them.
                for (int i = 0; i < 7; i++)
                {
                    toolBar1.Items[i].Visible = true;
                }

            }
            catch (Exception er)
            {
                // Any failure above is shown and logged, and the form is still created.
                DialogUtil.Tip(er);
                DataClass.Utils.LogHelper.AppendLog(er);
            }
        }

        /// <summary>
        /// Toolbar indices 0–5 match the six tab pages in order. Index 6 has no page and opens the
        /// tutorial instead.
        /// </summary>
        private void toolBar1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (toolBar1.SelectedIndex == 6)
            {
                ts_jiaocheng_Click(sender, e);
            }
            else
            {
                tabControl1.SelectedIndex = toolBar1.SelectedIndex;

            }
        }

        /// <summary>
        /// Runs after construction: sets the global identity, version and registration state, then
        /// asks for login before loading subjects.
        /// </summary>
        private void Frm_main_Load(object sender, EventArgs e)
        {
            try
            {
                CommonClass.UserType = "网络版管理员";                
                this.Text = RegClass.PublicRegVar.proinfo.brand + "网络版考试系统管理端";
                LogHelper.softname = RegClass.PublicRegVar.SoftName = "顶伯网络版考试系统管理端";
                // The version comes from embedded resources and is shown in the status bar.
                MyModule.SoftVersion = TorviVo.Properties.Resources.Version;
                toolStripStatusLabel8.Text = MyModule.SoftVersion;
                MyModule.UpdateUrl = TorviVo.Properties.Settings.Default.UpdateUrl;
                MyModule.DownLoadUrl = "http://download.example/ExamManageSystem.msi";
                RegClass.SoftReg softreg = new RegClass.SoftReg();
                // The stored registration result is read later by the subject and user menu
                // handlers to block unregistered use.
                RegClass.PublicRegVar.boolreg = softreg.CheckReg();
                LogHelper.orderid = RegClass.PublicRegVar.orderid;
                if (!RegClass.PublicRegVar.boolreg)
                {
                    // The title shows 10 minus the returned count; a count of 3 shows 7 remaining
                    // trials.
                    int i = softreg.tishi();
                    this.Text += "【试用版】   您还有" + (10 - i) + "次试用机会!";
                }
                else
                {
                    bt_zhuce.Visible = false;
                }

                // The subject query below uses CommonClass.ManageNumber, so it runs only after
                // this modal login closes.
                Login log = new Login("管理员信息");
                log.ShowDialog();
                // Fills cmb_kemu with the distinct subjects of the current manager's group.
                MyMc.KemuInfo(cmb_kemu, "select distinct 科目 from 科目 where 组别='" + CommonClass.ManageNumber + "'", 0);
                // With no subjects, CommonClass.kemu keeps whatever value it already had.
                if (cmb_kemu.Items.Count > 0)
                {
                    CommonClass.kemu = cmb_kemu.SelectedItem.ToString();
                }

            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
                DataClass.Utils.LogHelper.AppendLog(er);
            }
        }

        /// <summary>
        /// Each page reloads its data when it is shown. The question page reuses its own tab
        /// handler, forwarding sender and e.
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabControl1.SelectedTab == tab_wrong)
            {
                control_CT1.ini();
            }
            if (tabControl1.SelectedTab == tab_jilu)
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_test)
            {
                control_Project1.ini();
            }
            if (tabControl1.SelectedTab == tab_tiku)
            {
                titleManage1.tabControl2_SelectedIndexChanged(sender,e);
            }
            if (tabControl1.SelectedTab == tab_user)
            {
                control_UserForm1.ini();
            }

        }

        /// <summary>
        /// The new subject is stored first, so the page init below reads it. The dispatch is the
        /// same as in the tab handler.
        /// </summary>
        private void cmb_kemu_SelectedIndexChanged(object sender, EventArgs e)
        {
            CommonClass.kemu = cmb_kemu.SelectedItem.ToString();
            if (tabControl1.SelectedTab == tab_wrong)
            {
                control_CT1.ini();
            }
            if (tabControl1.SelectedTab == tab_jilu)
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_test)
            {
                control_Project1.ini();
            }
            if (tabControl1.SelectedTab == tab_tiku)
            {
                titleManage1.tabControl2_SelectedIndexChanged(sender, e);
            }
            if (tabControl1.SelectedTab == tab_user)
            {
                control_UserForm1.ini();
            }
 
        }

       

        /// <summary>
        /// Picks the tutorial image. A cached file in the startup folder named after SoftName comes
        /// first. Otherwise a QR code is built, but only when the copy is registered, both network
        /// checks pass and an order id exists; if not, the built-in resource is used.
        /// </summary>
        private void ts_jiaocheng_Click(object sender, EventArgs e)
        {
            Image img = null;
            string filepath = Application.StartupPath + "\\" + RegClass.PublicRegVar.SoftName + "temp.jpg";
            if (System.IO.File.Exists(filepath))
            {
                img = Image.FromFile(filepath);
            }
            else
            {
                if (RegClass.PublicRegVar.boolreg && MyMc.boolnet() && Myclass.boolConnect() && !string.IsNullOrEmpty(RegClass.PublicRegVar.orderid))
                {
                    img = MakeQRClass.MakeQr(RegClass.PublicRegVar.SoftName, RegClass.PublicRegVar.orderid);
                }
                else
                {
                    img = TorviVo.Properties.Resources.顶伯网络版考试系统;
                }
            }
            List<Image> list = new List<Image>();
            list.Add(img);
            // The dialog is given this form's location and size, and its picture is set to zoom.
            Form tishi = new RegClass.Frm_tishi(Location, Size, list, "微信扫描二维码，查看软件相关教程") { pic = { BackgroundImageLayout = ImageLayout.Zoom } };
            tishi.ShowDialog();
        }

        /// <summary>
        /// When CommonClass.exit is set, closing skips the prompt. Otherwise, declining the
        /// confirmation cancels the close.
        /// </summary>
        private void Frm_main_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!CommonClass.exit && !Paway.Windows.Forms.Frm_msg.show("提示！", "您确定要退出吗？", 2))
            {
                e.Cancel = true;
            }
        }

        private void Frm_main_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Exiting the application also closes any windows still open.
            Application.Exit();
        }

        /// <summary>
        /// Opens the registration dialog modally; the title and bt_zhuce are not updated here.
        /// </summary>
        private void bt_zhuce_Click(object sender, EventArgs e)
        {
            RegClass.Form4 from = new RegClass.Form4();
            from.ShowDialog();
        }

        /// <summary>
        /// The context menu's register item does the same as the home page button.
        /// </summary>
        private void ts_zhuce_Click(object sender, EventArgs e)
        {
            bt_zhuce_Click(sender, e);
        }

        /// <summary>
        /// The upgrade menu item runs the same check as the status bar link.
        /// </summary>
        private void ts_shengji_Click(object sender, EventArgs e)
        {
            toolStripStatusLabel9_Click(sender, e);

        }

        private void toolStripStatusLabel4_Click(object sender, EventArgs e)
        {
            if (File.Exists(Application.StartupPath + "\\Update.exe"))
            {
                Process.Start(Application.StartupPath + "\\Update.exe", MyModule.UpdateUrl);
            }
        }

        /// <summary>
        /// Unregistered copies are stopped here. After the subject dialog closes, the combo is
        /// reloaded so added or removed subjects show up.
        /// </summary>
        private void 科目管理ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if(!RegClass.PublicRegVar.boolreg)
            {
                Frm_msg.show("提示!", "非注册版不执行此操作!", 1);
                return;
            }
            project pj = new project("科目", "科目", "科目管理");
            pj.ShowDialog();
            MyMc.KemuInfo(cmb_kemu, "select distinct 科目 from 科目 where 组别='" + CommonClass.ManageNumber + "'", 0);
        }

        private void 用户管理ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (!RegClass.PublicRegVar.boolreg)
            {
                Frm_msg.show("提示!", "非注册版不执行此操作!", 1);
                return;
            }
            // The dialog gets a query listing the current group's users, ordered by 序号, and the
            // table name it works on.
            F_user form = new F_user("select 序号,用户名 from 用户信息 where 组别='" + CommonClass.ManageNumber + "' order by 序号", "用户信息") { Text = "添加用户" };
            form.ShowDialog();
        }

        /// <summary>
        /// Close goes through Frm_main_FormClosing, so the exit confirmation still applies.
        /// </summary>
        private void 退出系统ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// The version dialog opens only when both network checks pass.
        /// </summary>
        private void toolStripStatusLabel9_Click(object sender, EventArgs e)
        {
            if (MyMc.boolnet() && Myclass.boolConnect())
            {
                RegClass.FormVersion vf = new RegClass.FormVersion();
                vf.ShowDialog();
            }
            else
            {
                // The failure message also shows the installed version.
                Frm_msg.show("提示！", "网络连接不正常，请联网后再试！" + Environment.NewLine + MyModule.SoftVersion, 1);
            }
        }

        /// <summary>
        /// Also opens the tutorial when index 6 is clicked while it is already selected, because
        /// then SelectedIndexChanged does not fire.
        /// </summary>
        private void toolBar1_Click(object sender, EventArgs e)
        {
            if (toolBar1.SelectedIndex == 6)
            {
                ts_jiaocheng_Click(sender, e);

            }
         
        }

        /// <summary>
        /// Opens the same modal FormConfig used at startup when the connection fails.
        /// </summary>
        private void 网络参数配置ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FormConfig config = new FormConfig();
            config.ShowDialog();
        }
    }
}
