using System.Configuration;

namespace NetExamSytem.Properties
{
    /// <summary>
    /// 网络设置：软件商店与升级服务器的地址。Both point at this machine unless NetExamSytem.exe.config sets them
    /// (applicationSettings, section NetExamSytem.Properties.Settings).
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
        public string StoreUrl
        {
            get { return (string)this["StoreUrl"]; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("http://127.0.0.1/NetExamSytem/")]
        public string UpdateUrl
        {
            get { return (string)this["UpdateUrl"]; }
        }
    }
}
