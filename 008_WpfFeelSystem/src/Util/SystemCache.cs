using System;
using System.IO;

namespace WpfFeelSystem.Util
{
    /// <summary>
    /// Paths shared by version B's classes (OleRespository); they start as version B's App sets them:
    /// the executable's folder and config.ini in it.
    /// </summary>
    public static class SystemCache
    {
        public static string BaseUri = AppDomain.CurrentDomain.BaseDirectory;
        public static string IniPath = Path.Combine(BaseUri, "config.ini");
    }
}
