using System.Drawing;
using System.Resources;

namespace NetExamSytem.Properties
{
    /// <summary>
    /// The client's version and images (Properties/Resources.resx; the images are blank placeholders).
    /// </summary>
    internal static class Resources
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("NetExamSytem.Properties.Resources", typeof(Resources).Assembly);

        internal static string Version { get { return ResourceManager.GetString("Version"); } }
        internal static Bitmap 顶伯网络版考试系统 { get { return (Bitmap)ResourceManager.GetObject("顶伯网络版考试系统"); } }
        internal static Bitmap BackImage { get { return (Bitmap)ResourceManager.GetObject("BackImage"); } }
        internal static Bitmap 管理 { get { return (Bitmap)ResourceManager.GetObject("管理"); } }
        internal static Bitmap LOGO { get { return (Bitmap)ResourceManager.GetObject("LOGO"); } }
    }
}
