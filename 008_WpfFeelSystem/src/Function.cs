/*
 * Wraps the Win32 INI-file calls: a caller creates an Ini with a file path once, then writes or
 * reads string values by section and key in that file.
 */
using System;
using System.Data.SqlClient;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Runtime.InteropServices;

namespace WpfFeelSystem
{
    // Class_Function stands in Class_Function.cs.
    public class Ini
    {
        /// <summary>
        /// This path is passed unchanged to both API calls, and the Win32 functions treat a bare
        /// file name as a file in the Windows directory.
        /// </summary>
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
        public void Writue(string section, string key, string value)
        {
            WritePrivateProfileString(section, key, value, sPath);
        }
        public string ReadValue(string section, string key)
        {
            // Reads use a 255-character buffer with "" as the default, so a missing key yields an
            // empty string and a longer value is cut short.
            StringBuilder temp = new StringBuilder(255);
            GetPrivateProfileString(section, key, "", temp, 255, sPath);
            return temp.ToString();
        }


    }
}
