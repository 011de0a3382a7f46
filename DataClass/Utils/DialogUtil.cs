using System;
using System.Windows.Forms;

namespace DataClass.Utils
{
    /// <summary>
    /// 提示框
    /// </summary>
    public static class DialogUtil
    {
        public static void Tip(Exception ex)
        {
            MessageBox.Show(ex.Message, "提示！", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
