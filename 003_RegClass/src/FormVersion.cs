using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DataClass;

namespace RegClass
{
    /// <summary>
    /// Version check: compares the update date in the updateconfig.xml published under
    /// MyModule.UpdateUrl with the local one, and offers to start Update.exe when the published one
    /// is newer.
    /// </summary>
    public class FormVersion : Form
    {
        private readonly MyModule MyMc = new MyModule();
        private readonly Label lb_info = new Label { Location = new Point(20, 20), Size = new Size(330, 70) };
        private readonly Button bt_update = new Button { Text = "立即升级", Location = new Point(140, 100), Size = new Size(100, 30), Enabled = false };

        public FormVersion()
        {
            Text = "版本检测";
            ClientSize = new Size(370, 145);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(lb_info);
            Controls.Add(bt_update);
            bt_update.Click += (s, e) =>
            {
                Process.Start(Path.Combine(Application.StartupPath, "Update.exe"), MyModule.UpdateUrl);
                Close();
            };
            Load += FormVersion_Load;
        }

        private void FormVersion_Load(object sender, EventArgs e)
        {
            string server = Path.Combine(Application.StartupPath, "temp_config.xml");
            string local = Path.Combine(Application.StartupPath, "updateconfig.xml");
            lb_info.Text = "当前版本：" + MyModule.softversion + Environment.NewLine;
            if (!MyMc.DownLoadFile(MyModule.UpdateUrl + "updateconfig.xml", server))
            {
                lb_info.Text += "无法获取最新版本信息！";
                return;
            }
            string serverDate = MyMc.GetXmlInfo(server, "UpdateInfo", "UpdateTime", "Date");
            string localDate = File.Exists(local) ? MyMc.GetXmlInfo(local, "UpdateInfo", "UpdateTime", "Date") : "";
            File.Delete(server);
            DateTime newest, current;
            bool newer = DateTime.TryParse(serverDate, out newest) && (!DateTime.TryParse(localDate, out current) || newest > current);
            lb_info.Text += newer ? "发现新版本（" + serverDate + "）。" : "已是最新版本。";
            bt_update.Enabled = newer && File.Exists(Path.Combine(Application.StartupPath, "Update.exe"));
        }
    }
}
