using System.Configuration;

namespace DataClass.Properties
{
    /// <summary>
    /// 网络设置：注册服务器（MyClass）与网络检测（MyModule.boolnet）的地址。
    /// Both point at this machine unless the program's .config sets them
    /// (applicationSettings, section DataClass.Properties.Settings).
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("127.0.0.1")]
        public string RegServer
        {
            get { return (string)this["RegServer"]; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("127.0.0.1")]
        public string PingHost
        {
            get { return (string)this["PingHost"]; }
        }
    }
}
