/*
 * Reads and writes settings in config.ini in the application base directory, opening a fresh Ini
 * on every call so nothing is cached between calls. Each reader passes its first two arguments to
 * Ini.ReadValue and uses the given default string when the result is null or empty, then converts
 * it to the target type. Any exception, including a default that will not convert, gives a fixed
 * fallback value instead.
 */
using System;
using System.Windows.Media;
namespace WpfFeelSystem
{
    public class Class_Function
    {        
        //写配置文件文件
        public static void WriteIni(string str1,string str2,string str3)
        {
            Ini ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
            ini.Writue(str1, str2,str3);
        }
        
        //读取配置文件数据
        public static float ReadIniInt(string str1, string str2, string defaltstr)
        {
            try
            {
                Ini ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(str))
                {
                    str = defaltstr;
                }
                // Parses with the current culture. If parsing or the file access throws, the
                // result is 32, not the supplied default; for example, a stored "abc" returns 32.
                return float.Parse(str);
            }
            catch (Exception)
            {
                return 32;
            }
           
        }
        public static string ReadIniStr(string str1, string str2, string defaltstr)
        {
            try
            {
                Ini ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(str))
                {
                    str = defaltstr;
                }
                return str;
            }
            catch (Exception)
            {
                return defaltstr;
            }

        }

        //读取bool值
        public static bool ReadIniBool(string str1, string str2, string defaltstr)
        {
            try
            {
                Ini ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(str))
                {
                    str = defaltstr;
                }
                // Convert.ToBoolean accepts only true or false in any letter case, so a stored "1"
                // throws and the method returns true.
                return Convert.ToBoolean(str);
            }
            catch (Exception)
            {
                return true;
            }

        }

        //读取颜色
        public static Color ReadIniColor(string str1, string str2, string defaltstr)
        {
            try
            {
                Ini ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(str))
                {
                    str = defaltstr;
                }
                ColorConverter cc = new ColorConverter();
                // Accepts forms such as "#FF0000" or a named color like "Red"; anything else falls
                // to opaque black.
                return (Color)cc.ConvertFromInvariantString(str);
            }
            catch (Exception)
            {
                return Color.FromRgb(0, 0, 0);

            }

        }

        //读取字体  字体文件
        public static System.Windows.Media.FontFamily ReadIniFont(string str1, string str2, string defaltstr)
        {
            try
            {
                Ini ini = new Ini(AppDomain.CurrentDomain.BaseDirectory + "/config.ini");
                string str = ini.ReadValue(str1, str2);
                if (String.IsNullOrEmpty(str))
                {
                    str = defaltstr;
                }
                FontFamilyConverter f = new FontFamilyConverter();
                return (System.Windows.Media.FontFamily)f.ConvertFromString(str);
            }
            catch (Exception)
            {
                // Fallback when neither the stored name nor defaltstr converts; it is a fixed
                // family name that does not depend on defaltstr.
                return new System.Windows.Media.FontFamily("微软雅黑");
            }

        }
    }
}
