using System.Drawing;

namespace DataClass
{
    /// <summary>
    /// 控件的格式：ini中的节、大小、位置、背景、字体与对齐方式
    /// </summary>
    public class LocSizeImg
    {
        public string Directory;
        public Size size;
        public Point loc;
        public Color backcolor;
        public Image img;
        public Font font;
        public Color fontcolor;
        public ContentAlignment align = ContentAlignment.MiddleCenter;
    }
}
