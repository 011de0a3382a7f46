using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace DataClass.Utils
{
    /// <summary>
    /// 日志：把异常连同软件名称和订单号追加到启动目录下 Log\日期.log
    /// </summary>
    public static class LogHelper
    {
        public static string softname;
        public static string orderid;

        public static void AppendLog(Exception ex)
        {
            try
            {
                string dir = Path.Combine(Application.StartupPath, "Log");
                Directory.CreateDirectory(dir);
                File.AppendAllText(Path.Combine(dir, DateTime.Now.ToString("yyyy-MM-dd") + ".log"),
                    string.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2}\r\n{3}\r\n\r\n", DateTime.Now, softname, orderid, ex), Encoding.UTF8);
            }
            catch (Exception)
            {
                // 日志写不进去时不影响程序
            }
        }
    }
}
