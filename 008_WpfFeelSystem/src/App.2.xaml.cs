/*
 * Startup handler that loads settings from config.ini beside the executable into MyModule's static
 * fields, then opens the background and start windows. The registration check runs before any
 * score or count setting is read, because readini ignores those settings unless MyModule.boolreg
 * is true. Question counts are capped at the row counts of their tables. Any exception from
 * parsing or querying ends startup with a message box and no window shown.
 */
namespace WpfFeelSystem
{
    using System;
    using System.Windows;
    using WpfFeelSystem.Properties;

    public partial class App : System.Windows.Application
    {
        /// <summary>
        /// Set once at the start of app_Startup; readini reads through it, so readini must not run
        /// before that assignment.
        /// </summary>
        private Ini inifile;
        private MyModule MyMc = new MyModule();

        private void app_Startup(object sender, StartupEventArgs e)
        {
            try
            {
                this.inifile = new Ini(System.AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                MyModule.SoftName = "触摸屏答题系统后台管理软件";
                MyModule.UpdateUrl = "http://203.0.113.10/FeelExamSystem/";
                SoftReg reg = new SoftReg();
                // Must come before the readini calls below: an unregistered result makes every
                // 题目设置 value fall back to its default.
                MyModule.boolreg = reg.CheckReg();
                string isLogin = this.inifile.ReadValue("系统设置", "登陆验证");
                if (string.IsNullOrEmpty(isLogin))
                {
                    isLogin = "False";
                }
                // bool.Parse accepts only True or False, in any letter case; any other text throws
                // and lands in the catch.
                MyModule.bool_login = bool.Parse(isLogin);
                string timetype = this.inifile.ReadValue("计时", "方式");
                if (string.IsNullOrEmpty(timetype))
                {
                    timetype = "1";
                }
                // A missing 方式 means 1, which MyModule documents as automatic timing; non-numeric
                // text throws.
                MyModule.timestyle = int.Parse(timetype);
                string time = this.inifile.ReadValue("计时", "时长");
                // 15 minutes applies only when 时长 is empty; a value that is not an integer throws
                // in int.Parse.
                MyModule.shijian = 15.0;
                if (!string.IsNullOrEmpty(time))
                {
                    MyModule.shijian = int.Parse(time);
                }
                // The decimal result is cast to double; with no value, or on an unregistered
                // install, each of these types scores 20 per item.
                MyModule.feng_danxuan = (double)this.readini("单选题分值", 20M);
                MyModule.feng_duoxuan = (double)this.readini("多选题分值", 20M);
                MyModule.feng_panduan = (double)this.readini("判断题分值", 20M);
                string strSelect = "select count(*) from {0} ";
                // count(*) always yields one row, so getsqldata returns the number as text, e.g.
                // "37" for a table of 37 questions.
                int dan = int.Parse(this.MyMc.getsqldata(string.Format(strSelect, "单选题")));
                int duo = int.Parse(this.MyMc.getsqldata(string.Format(strSelect, "多选题")));
                int pan = int.Parse(this.MyMc.getsqldata(string.Format(strSelect, "判断题")));
                MyModule.shu_danxuan = (int)this.readini("单选题数目", 2M);
                MyModule.shu_duoxuan = (int)this.readini("多选题数目", 2M);
                MyModule.shu_panduan = (int)this.readini("判断题数目", 1M);
                // Caps each requested count at what its table holds: asking for 10 单选题 from a
                // table of 6 leaves shu_danxuan at 6.
                if (MyModule.shu_danxuan > dan)
                {
                    MyModule.shu_danxuan = dan;
                }
                if (MyModule.shu_duoxuan > duo)
                {
                    MyModule.shu_duoxuan = duo;
                }
                if (MyModule.shu_panduan > pan)
                {
                    MyModule.shu_panduan = pan;
                }
                // Both windows are constructed before either is shown, so a failure in either
                // constructor stops startup before anything appears. The background is shown first so
                // that the start screen, shown last, lies on top of it and takes the click.
                Window_Back back = new Window_Back();
                MainWindow mainwindow = new MainWindow();
                back.Show();
                mainwindow.Show();
            }
            catch (Exception exception)
            {
                // Only the message text is shown; startup stops at the failing step, so settings
                // after it keep their MyModule defaults.
                MessageBox.Show(exception.Message, "提示！");
            }
        }

        /// <summary>
        /// Reads a 题目设置 value as decimal, but uses it only when it is non-empty and the copy is
        /// registered; e.g. 单选题数目=5 on an unregistered install still returns the default 2.
        /// decimal.Parse throws on non-numeric text.
        /// </summary>
        private decimal readini(string str_name, decimal dec_default)
        {
            decimal _v_ret_val = dec_default;
            string dec_ret = this.inifile.ReadValue("题目设置", str_name);
            if (!string.IsNullOrEmpty(dec_ret) && MyModule.boolreg)
            {
                _v_ret_val = decimal.Parse(dec_ret);
            }
            return _v_ret_val;
        }


    }
}
