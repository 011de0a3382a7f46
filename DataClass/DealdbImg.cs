using System.Windows.Forms;

namespace DataClass
{
    /// <summary>
    /// 数据表照片列（照片，按id）中的图片，显示为控件的背景图片（Class_Function的照片方法）
    /// </summary>
    public static class DealdbImg
    {
        public static bool SetPhoto(Control control, string str_id, string str_tabel)
        {
            return Class_Function.SetPhoto(control, str_id, str_tabel);
        }

        /// <param name="initialDir">选择图片时的起始文件夹</param>
        public static bool ChangePhoto(Control control, string str_id, string str_tabel, string initialDir = null)
        {
            return Class_Function.ChangePhoto(control, str_id, str_tabel, initialDir);
        }

        /// <param name="boolsetimage">true显示无照片图片，false不显示图片</param>
        public static void SetNullImage(Control control, string str_id, string str_tabel, bool boolsetimage = false)
        {
            Class_Function.SetNullImage(control, str_id, str_tabel, boolsetimage);
        }
    }
}
