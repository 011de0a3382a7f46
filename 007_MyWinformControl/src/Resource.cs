using System.Drawing;
using System.Resources;

/// <summary>
/// The images of Resource.resx (the tiles' menus and the layout toolbar), in the global namespace where the
/// Designer files look for them.
/// </summary>
internal static class Resource
{
    internal static readonly ResourceManager ResourceManager = new ResourceManager("Resource", typeof(Resource).Assembly);

    internal static Bitmap insertimage { get { return (Bitmap)ResourceManager.GetObject("insertimage"); } }
    internal static Bitmap picture { get { return (Bitmap)ResourceManager.GetObject("picture"); } }
    internal static Bitmap 使宽度相等 { get { return (Bitmap)ResourceManager.GetObject("使宽度相等"); } }
    internal static Bitmap 列间距__1_ { get { return (Bitmap)ResourceManager.GetObject("列间距__1_"); } }
    internal static Bitmap 垂直居上 { get { return (Bitmap)ResourceManager.GetObject("垂直居上"); } }
    internal static Bitmap 垂直居下 { get { return (Bitmap)ResourceManager.GetObject("垂直居下"); } }
    internal static Bitmap 垂直居中 { get { return (Bitmap)ResourceManager.GetObject("垂直居中"); } }
    internal static Bitmap 垂直距离 { get { return (Bitmap)ResourceManager.GetObject("垂直距离"); } }
    internal static Bitmap 字体1 { get { return (Bitmap)ResourceManager.GetObject("字体1"); } }
    internal static Bitmap 对齐方式 { get { return (Bitmap)ResourceManager.GetObject("对齐方式"); } }
    internal static Bitmap 居中 { get { return (Bitmap)ResourceManager.GetObject("居中"); } }
    internal static Bitmap 居中对齐1 { get { return (Bitmap)ResourceManager.GetObject("居中对齐1"); } }
    internal static Bitmap 应用9宫格 { get { return (Bitmap)ResourceManager.GetObject("应用9宫格"); } }
    internal static Bitmap 应用9宫格___副本 { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本"); } }
    internal static Bitmap 应用9宫格___副本__2_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__2_"); } }
    internal static Bitmap 应用9宫格___副本__3_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__3_"); } }
    internal static Bitmap 应用9宫格___副本__4_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__4_"); } }
    internal static Bitmap 应用9宫格___副本__5_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__5_"); } }
    internal static Bitmap 应用9宫格___副本__6_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__6_"); } }
    internal static Bitmap 应用9宫格___副本__7_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__7_"); } }
    internal static Bitmap 应用9宫格___副本__8_ { get { return (Bitmap)ResourceManager.GetObject("应用9宫格___副本__8_"); } }
    internal static Bitmap 文字背景颜色 { get { return (Bitmap)ResourceManager.GetObject("文字背景颜色"); } }
    internal static Bitmap 文本颜色 { get { return (Bitmap)ResourceManager.GetObject("文本颜色"); } }
    internal static Bitmap 水平居中 { get { return (Bitmap)ResourceManager.GetObject("水平居中"); } }
    internal static Bitmap 水平距离 { get { return (Bitmap)ResourceManager.GetObject("水平距离"); } }
    internal static Bitmap 置于底层 { get { return (Bitmap)ResourceManager.GetObject("置于底层"); } }
    internal static Bitmap 置于顶层 { get { return (Bitmap)ResourceManager.GetObject("置于顶层"); } }
    internal static Bitmap 背景图片 { get { return (Bitmap)ResourceManager.GetObject("背景图片"); } }
    internal static Bitmap 行间距 { get { return (Bitmap)ResourceManager.GetObject("行间距"); } }
    internal static Bitmap 选择图片 { get { return (Bitmap)ResourceManager.GetObject("选择图片"); } }
    internal static Bitmap 透明背景 { get { return (Bitmap)ResourceManager.GetObject("透明背景"); } }
    internal static Bitmap 高度相等 { get { return (Bitmap)ResourceManager.GetObject("高度相等"); } }
}
