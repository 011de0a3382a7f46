/*
 * The main exam window. A toolbar switches a tab control whose headers are hidden, and each tab
 * holds a user control that is reinitialised when its tab or the chosen subject changes. Loading
 * fills shared static state on MyModule (user type, name, registration flag, version, current
 * subject), shows a welcome dialog, checks for updates when the network check passes, and fills
 * the subject list. The context menu handles registration, updates, subject management, backup and
 * restore of the info.exe file in the startup folder, and exit. Closing asks for confirmation
 * unless MyModule.exit is set, and once closed the whole application exits.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Diagnostics;
using Paway.Windows.Forms;
using MyProject;
using ExamSystem;



namespace QuaveZa
{
    public partial class Frm_main : _360Form
    {
        /// <summary>
        /// Helper used for the network check, the update check and filling the subject combo box.
        /// </summary>
        MyModule MyMc = new MyModule();
        public Frm_main()
        {
            try
            {
                InitializeComponent();
                // Builds an ORDER BY fragment that other code can use; a seed of 417 gives " order
                // by rnd(417-id)".
                MyModule.TitleRandom = " order by rnd(" + new Random().Next(999) + "-id)";
                // Shrinks the tab headers almost to nothing, so the toolbar is the visible way to
                // switch tabs.
                tabControl1.ItemSize = new System.Drawing.Size(0, 1);

                         
            }
            catch (Exception ex)
            {
                // Construction errors are shown rather than rethrown, so the form can still open
                // with only part of its setup done.
                MessageBox.Show(ex.ToString()); 
            }
        }
      
        /// <summary> 
        /// 工具栏点击事件 
        /// </summary>
        private void toolBar1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Toolbar items and tabs are in the same order (home, exam, records, wrong, question
            // bank, practice), so the index maps straight across; reordering either one breaks
            // this.
            tabControl1.SelectedIndex = toolBar1.SelectedIndex;
        }

        /// <summary> 
        /// 窗体加载事件 
        /// </summary>
        private void Frm_main_Load(object sender, EventArgs e)
        {
                MyModule.UserType = "单机版用户";
                MyModule.SoftName = "明远单机版考试系统";
                MyModule.UpdateUrl = ExamSystem.Properties.Settings.Default.UpdateUrl;

                SoftReg reg = new SoftReg();
                MyModule.boolreg = reg.CheckReg();
                if (!MyModule.boolreg)
                {
                    // When unregistered, the title shows 10 minus the count from tishi; a count of
                    // 3 shows 7 trial uses left.
                    int a = reg.tishi();
                    Text = MyModule.SoftName + "【试用版】   您还有" + (10 - a) + "次试用机会!";
                }
                else
                {
                    bt_zhuce.Visible = false;
                }
            
            // The welcome dialog is modal, so the rest of loading waits until it closes.
            new Frm_wel().ShowDialog();
            MyModule.SoftVersion = ExamSystem.Properties.Resources.Version;
            toolStripStatusLabel3.Text = MyModule.SoftVersion;

            //升级检测
            if (this.MyMc.boolnet())
            {
                MyMc.BoolUpdata();
            }

            //顶部科目菜单
            MyMc.KemuInfo(cmb_kemu, "select distinct 科目 from 科目", 0);
            // Depends on KemuInfo leaving an item selected; if the subject table is empty,
            // SelectedItem is null and this line throws.
            MyModule.kemu = cmb_kemu.SelectedItem.ToString();
        }

        /// <summary> 
        /// 科目管理 
        /// </summary>
        private void cmb_kemu_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Stores the subject first, then reinitialises only the control on the visible tab;
            // the other tabs pick up the change when they are next selected.
            MyModule.kemu = cmb_kemu.SelectedItem.ToString();
            if (tabControl1.SelectedTab == tab_tiku)
            {
                titleManage1.tabControl2_SelectedIndexChanged(sender, e);
            }
            if (tabControl1.SelectedTab == tab_jilu)
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_wrong)
            {
                control_WrongQues1.ini();
            }
            if (tabControl1.SelectedTab == tab_pra)
            {
                control_Practice1.ini();
            }
            if (tabControl1.SelectedTab == tab_exam)//加载考试标签
            {
                // The exam mode is set again before each ini call.
                MyModule.ExamType = "考试";
                control_Exam1.ini();
            }
        }

        /// <summary> 
        /// 右键菜单关闭系统点击事件 
        /// </summary>
        private void 退出系统ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary> 
        /// tabControl点击事件 
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same dispatch as the subject handler; the home tab has no control to refresh.
            if (tabControl1.SelectedTab == tab_tiku)//编辑标签
            {
                titleManage1.tabControl2_SelectedIndexChanged(sender, e);
            }
            if (tabControl1.SelectedTab == tab_jilu)//考试记录标签
            {
                control_jilu1.init();
            }
            if (tabControl1.SelectedTab == tab_wrong)//加载错题标签
            {
                control_WrongQues1.ini();
            }
            if (tabControl1.SelectedTab == tab_pra)//练习标签
            {
                control_Practice1.ini();
            }
            if (tabControl1.SelectedTab == tab_exam)//考试标签
            {
                MyModule.ExamType = "考试";
                control_Exam1.ini();
            }
           
        }

       
        /// <summary> 
        /// 右键菜单使用教程点击事件 
        /// </summary>
        private void ts_jiaocheng_Click(object sender, EventArgs e)
        {
        }


        /// <summary> 
        /// 计时器事件 
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            // Runs once a second, as set by the timer's 1000 ms interval.
            ts_time.Text = System.DateTime.Now.ToString();
        }

        /// <summary> 
        /// 窗体关闭事件 
        /// </summary>
        private void Frm_main_FormClosing(object sender, FormClosingEventArgs e)
        {
           
                // When MyModule.exit is set, the form closes without a prompt; otherwise a false
                // answer from the mode-2 message cancels the close.
                if ((!MyModule.exit) && (!Frm_msg.show("提示！", "您确定要退出吗？", 2)))
                {
                    e.Cancel = true;
                }
          
        }

        /// <summary> 
        /// 窗体关闭事件 
        /// </summary>
        private void Frm_main_FormClosed(object sender, FormClosedEventArgs e)
        { 
            // Ends the message loop, so any other open forms close as well.
            Application.Exit();
        }

        /// <summary> 
        /// 版本激活点击事件 
        /// </summary>
        private void bt_zhuce_Click(object sender, EventArgs e)
        {
            Form4 c = new Form4(360d);
            c.ShowDialog();
            // Checks the static BoolNet flag, not the boolnet() method. The trial text is removed
            // from the title only when that flag is false and registration is now true.
            if ((!MyModule.BoolNet) && (MyModule.boolreg))
            {
                Text = MyModule.SoftName;
            }
        }

        /// <summary> 
        /// 右键菜单，软件注册点击事件 
        /// </summary>
        private void ts_zhuce_Click(object sender, EventArgs e)
        {
            bt_zhuce_Click(sender, e);
        }

        /// <summary> 
        /// 窗体激活事件 
        /// </summary>
        private void Frm_main_Activated(object sender, EventArgs e)
        {
            // Reloads the records each time the window is activated while that tab is shown, for
            // example after returning from another window.
            if (tabControl1.SelectedTab == tab_jilu)//考试记录标签
            {
                control_jilu1.init();
            }
        }

        /// <summary> 
        /// 下载页面 
        /// </summary>
        private void ts_shengji_Click(object sender, EventArgs e)
        {
            // Starts Update.exe with the update URL as its argument; if the file is not there,
            // nothing happens.
            if (File.Exists(Application.StartupPath + "\\Update.exe"))
            {
                Process.Start(Application.StartupPath + "\\Update.exe", MyModule.UpdateUrl);
            }
        }

        private void toolStripStatusLabel4_Click(object sender, EventArgs e)
        {
            //升级
            if (File.Exists(Application.StartupPath + "\\Update.exe"))
            {
                Process.Start(Application.StartupPath + "\\Update.exe", MyModule.UpdateUrl);
            }
            
        }

        private void ts_kemu_Click(object sender, EventArgs e)
        {
            project c = new project("科目", "科目", "科目管理");
            c.ShowDialog();
            // Reloads the subject list after the management dialog closes, so added or removed
            // subjects appear.
            MyMc.KemuInfo(cmb_kemu, "select distinct 科目 from 科目", 0);
        }

        private void 退出系统ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void ts_beifeng_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("您确定要进行数据库备份吗？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == System.Windows.Forms.DialogResult.OK)
            {
                try
                {
                    // The default file name begins with a twelve-digit year-to-minute timestamp.
                    string d = string.Format("{0:yyyyMMddHHmm}", DateTime.Now);
                    SaveFileDialog save = new SaveFileDialog();
                    save.RestoreDirectory = true;
                    save.Title = "请选择备份目录";
                    save.Filter = "明远明远单机版考试系统数据库文件(*.LQ)|*.LQ";
                    save.FileName = d + "（题库备份）.LQ";
                    if (save.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        FileInfo fi = new FileInfo(Application.StartupPath + "/info.exe");
                        // A backup is a straight copy of info.exe from the startup folder,
                        // overwriting any file already at the chosen path.
                        fi.CopyTo(save.FileName, true);
                        Frm_msg.show("提示！", "数据库备份成功！", 1);
                    }
                }
                catch (Exception) { Frm_msg.show("提示！", "数据库备份失败！", 1); }
            }
        }

        private void ts_huanyuan_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("您确定要进行数据库还原吗？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == System.Windows.Forms.DialogResult.OK)
            {
                openFileDialog1.Filter = "明远单机版考试系统数据库文件(*.LQ)|*.LQ";
                openFileDialog1.FileName = "*.LQ";
                if (openFileDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    try
                    {
                        FileInfo fi = new FileInfo(openFileDialog1.FileName);
                        if (fi.Exists)
                        {
                            // Restoring overwrites info.exe with the chosen file, then re-runs the
                            // tab handler so the visible control reloads from the restored data.
                            fi.CopyTo(Application.StartupPath + "/info.exe", true);
                            Frm_msg.show("提示！", "还原成功！", 1);
                            tabControl1_SelectedIndexChanged(sender, e);
                        }
                    }
                    catch (Exception) { Frm_msg.show("提示！", "还原失败！", 1); }
                }
            }
        }   

    }
}
