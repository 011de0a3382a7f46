using System.Configuration;

namespace TorviVo.Properties
{
    /// <summary>
    /// 网络设置：软件商店与升级服务器的地址。Both point at this machine unless TorviVo.exe.config sets them
    /// (applicationSettings, section TorviVo.Properties.Settings).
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
        [DefaultSettingValue("http://127.0.0.1/TorviVo/")]
        public string UpdateUrl
        {
            get { return (string)this["UpdateUrl"]; }
        }
    }
}
