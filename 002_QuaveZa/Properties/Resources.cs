using System.Drawing;
using System.Resources;

namespace ExamSystem.Properties
{
    /// <summary>
    /// The standalone edition's version and background (Properties/Resources.resx; the image is a blank placeholder).
    /// </summary>
    internal static class Resources
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("ExamSystem.Properties.Resources", typeof(Resources).Assembly);

        internal static string Version { get { return ResourceManager.GetString("Version"); } }
        internal static Bitmap BackImage { get { return (Bitmap)ResourceManager.GetObject("BackImage"); } }
    }
}
