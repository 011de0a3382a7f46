using System;
using System.Data.SqlClient;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Runtime.InteropServices;

namespace WpfFeelSystem
{
    /// <summary>
    /// Helpers over config.ini in the application base directory. Each call opens the file by path,
    /// so a value written by WriteIni is seen on the next read.
    /// </summary>
    public class Class_Function
    {
        public static void WriteIni(string str1, string str2, string str3)//参数为章节名称，相应参数名，章节下相应参数名的值
        {
            Ini in1 = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
            in1.Writue(str1, str2, str3);
        }
        public static int ReadIniInt(string str1, string str2, string defaltstr)//参数为章节名称，相应参数名，默认值，返回的值为对应的参数值
        {
            try
            {
                Ini in1 = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string n = in1.ReadValue(str1, str2);
                // A missing key reads as empty, so the default applies. A stored value or default
                // that is not an integer returns 0 instead of throwing.
                if (String.IsNullOrEmpty(n))
                {
                    n = defaltstr;
                }
                return Int32.Parse(n);
            }
            catch (Exception e)
            {
                return 0;
            }
        }
        /// <summary>
        /// Never throws: any failure returns the default.
        /// </summary>
        public static string ReadIniStr(string str1, string str2, string defaltstr)//参数为章节名称，相应参数名，默认值，返回的值为对应的参数值
        {
            try
            {
                Ini in1 = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string n = in1.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(n))
                {
                    n = defaltstr;
                }
                return n;
            }
            catch (Exception e)
            {
                return defaltstr;
            }
        }
        public static bool ReadIniBool(string str1, string str2, string defaltstr)//参数为章节名称，相应参数名，默认值，返回的值为对应的参数值
        {
            try
            {
                Ini in1 = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string n = in1.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(n))
                {
                    n = defaltstr;
                }
                // Only "true" or "false" in any letter case parse here. Anything else, such as
                // "1", goes to the catch and returns true whatever the default was.
                return Convert.ToBoolean(n);
            }
            catch (Exception e)
            {
                return true;
            }
        }
    }
    public class Ini
    {
        private string sPath;
        /// <summary>
        /// 写入INI文件
        /// </summary>
        /// <param name="section">章节</param>
        /// <param name="key">键</param>
        /// <param name="val">需要写入的内容</param>
        [DllImport("kernel32")]
        private static extern long WritePrivateProfileString(string section, string key, string val, string filePath);
        /// <summary>
        /// 读出INI文件
        /// </summary>
        /// <param name="section">章节</param>
        /// <param name="key">键</param>
        [DllImport("kernel32")]
        private static extern int GetPrivateProfileString(string section, string key, string def, System.Text.StringBuilder retVal, int size, string filePath);

        public Ini(string path)
        {
            sPath = path;
        }
        /// <summary>
        /// WritePrivateProfileString creates the section and key when they are absent.
        /// </summary>
        public void Writue(string section, string key, string value)
        {
            WritePrivateProfileString(section, key, value, sPath);
        }
        public string ReadValue(string section, string key)
        {
            // The buffer holds 255 characters including the terminator, so longer values come back
            // cut to 254. A missing section or key returns the "" default.
            StringBuilder temp = new StringBuilder(255);
            GetPrivateProfileString(section, key, "", temp, 255, sPath);
            return temp.ToString();
        }


    }
}
