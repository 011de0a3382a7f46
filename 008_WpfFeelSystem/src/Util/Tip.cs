using System.Windows;

namespace WpfFeelSystem.Util
{
    /// <summary>
    /// Version B's message box: the text over the given window, titled 提示 like version A's.
    /// </summary>
    public static class Tip
    {
        public static void MsgBox(string message, Window owner)
        {
            if (owner == null)
            {
                MessageBox.Show(message, "提示");
                return;
            }
            MessageBox.Show(owner, message, "提示");
        }
    }
}
