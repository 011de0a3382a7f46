/*
 * Loads startup settings into shared static fields before the application's Startup event fires.
 * It records the base directory and the config.ini path, reads login, timing, per-type score and
 * per-type question-count settings, and then lowers each count to the number of matching rows in
 * the question bank table.
 */
using System;
using System.IO;
using System.Windows;
using WpfFeelSystem.Util;
using static WpfFeelSystem.Util.IniHelper;

namespace WpfFeelSystem
{
    /// <summary>
    /// App.xaml 的交互逻辑
    /// </summary>
    public partial class App : Application
    {
        protected override void OnStartup(StartupEventArgs e)
        {
            SystemCache.BaseUri = AppDomain.CurrentDomain.BaseDirectory;
            // The ini path is set before any of the reads below.
            SystemCache.IniPath = Path.Combine(SystemCache.BaseUri,"config.ini");
            #region 读取题数分值
            MyModule.SoftName = "触摸屏答题系统后台管理软件";
            MyModule.boolreg = (new SoftReg()).CheckReg();//软件是否注册
            MyModule.bool_login = IniHelper.ReadIniBoolean("系统设置", "登陆验证", false);

            MyModule.timestyle = (int)IniHelper.ReadIniNumerical("计时", "方式", 1);
            MyModule.shijian = (int)IniHelper.ReadIniNumerical("计时", "时长", 15);
            MyModule.feng_danxuan = (double)readini("单选题分值", 20);
            MyModule.feng_duoxuan = (double)readini("多选题分值", 20);
            MyModule.feng_panduan = (double)readini("判断题分值", 20);

            // Each count query returns text that int.Parse converts, which throws if the result is
            // not a whole number.
            int max_danxuan = int.Parse(MyModule.Instance.getsqldata("select count(*) from 题库 where 题型='{0}' ".Replace("{0}", "单选题")));
            int max_duoxuan = int.Parse(MyModule.Instance.getsqldata("select count(*) from 题库 where 题型='{0}' ".Replace("{0}", "多选题")));
            int max_panduan = int.Parse(MyModule.Instance.getsqldata("select count(*) from 题库 where 题型='{0}' ".Replace("{0}", "判断题")));
            MyModule.shu_danxuan = (int)readini("单选题数目", 2);
            MyModule.shu_duoxuan = (int)readini("多选题数目", 2);
            MyModule.shu_panduan = (int)readini("判断题数目", 1);

            // For example, if the ini asks for 5 single-choice questions but the bank holds 3, the
            // count becomes 3.
            if (MyModule.shu_danxuan > max_danxuan)
            {
                MyModule.shu_danxuan = max_danxuan;
            }
            if (MyModule.shu_duoxuan > max_duoxuan)
            {
                MyModule.shu_duoxuan = max_duoxuan;
            }
            if (MyModule.shu_panduan > max_panduan)
            {
                MyModule.shu_panduan = max_panduan;
            }
            #endregion

            // Calling the base last raises the Startup event only after all settings are loaded.
            base.OnStartup(e);
        }

        /// <summary>
        /// Reads a numeric key from the 题目设置 section. Callers cast the decimal result, so a stored
        /// 2.9 becomes 2 when used as an int count.
        /// </summary>
        private decimal readini(string str_name,float dec_default)
        {
            decimal dec_result;
            dec_result = (decimal)IniHelper.ReadIniNumerical("题目设置", str_name, dec_default);
            return dec_result;
        }
    }
}
