using System;
using System.Windows.Forms;

namespace QuaveZa
{
    static class Program
    {
        /// <summary>
        /// The standalone edition's start: the download page that the trial prompt opens, the product name that
        /// the registration dialog (Form4) shows, then the main form.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            MyModule.DownLoadUrl = ExamSystem.Properties.Settings.Default.DownLoadUrl;
            RegClass.PublicRegVar.SoftName = "明远单机版考试系统";
            Application.Run(new Frm_main());
        }
    }
}
