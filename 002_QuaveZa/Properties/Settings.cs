using System.Configuration;

namespace ExamSystem.Properties
{
    /// <summary>
    /// 网络设置：软件下载页与升级服务器的地址。Both point at this machine unless QuaveZa.exe.config sets them
    /// (applicationSettings, section ExamSystem.Properties.Settings).
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("http://127.0.0.1/")]
        public string DownLoadUrl
        {
            get { return (string)this["DownLoadUrl"]; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("http://127.0.0.1/Examsystem/")]
        public string UpdateUrl
        {
            get { return (string)this["UpdateUrl"]; }
        }
    }
}
