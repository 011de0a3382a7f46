using System.Drawing;

namespace DataClass.Properties
{
    /// <summary>
    /// The library's images. The original "nophoto" picture is missing: a blank placeholder stands in.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap nophoto
        {
            get
            {
                Bitmap bitmap = new Bitmap(120, 160);
                using (Graphics g = Graphics.FromImage(bitmap))
                {
                    g.Clear(Color.White);
                }
                return bitmap;
            }
        }
    }
}
