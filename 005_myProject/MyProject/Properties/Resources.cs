/*
 * Gives typed access to four bitmaps of the MyProject.Properties.Resources resource set. Each
 * property looks up its name through one shared ResourceManager and casts the result to Bitmap,
 * returning null when the name is absent.
 */
using System.Drawing;
using System.Resources;

namespace MyProject.Properties
{
    /// <summary>
    /// The images of Properties/Resources.resx.
    /// </summary>
    internal static class Resources
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("MyProject.Properties.Resources", typeof(Resources).Assembly);

        internal static Bitmap 组卷系统 { get { return (Bitmap)ResourceManager.GetObject("组卷系统"); } }
        internal static Bitmap _70 { get { return (Bitmap)ResourceManager.GetObject("_70"); } }
        internal static Bitmap smileface { get { return (Bitmap)ResourceManager.GetObject("smileface"); } }
        internal static Bitmap nophoto { get { return (Bitmap)ResourceManager.GetObject("nophoto"); } }
    }
}
