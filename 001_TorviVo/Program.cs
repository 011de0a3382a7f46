using System;
using System.Windows.Forms;
using RegClass;

namespace TorviVo
{
    static class Program
    {
        /// <summary>
        /// The manager's start: the product that the title, status bar and trial prompt show, then the main form.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            PublicRegVar.proinfo = new AgentInfo.product { brand = "顶伯", worker = "上海顶伯软件科技有限公司", url_taobao = Properties.Settings.Default.StoreUrl };
            Application.Run(new Frm_Main());
        }
    }
}
