using System;
using System.Windows.Forms;
using RegClass;

namespace NetExamSytem
{
    static class Program
    {
        /// <summary>
        /// The client's start: the product that the title, status bar and trial prompt show, then the main form.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            PublicRegVar.proinfo = new AgentInfo.product { brand = "顶伯", worker = "示例公司", url_taobao = Properties.Settings.Default.StoreUrl };
            Application.Run(new Frm_Main());
        }
    }
}
