using System.Drawing;
using System.Windows.Forms;

namespace MyWinformControl
{
    /// <summary>
    /// 控件共用的状态：最后获得焦点的控件写入，工具栏读取
    /// </summary>
    public class MyControlPublicVar
    {
        /// <summary>
        /// false时为布局编辑状态，控件获得焦点时填写工具栏
        /// </summary>
        public static bool bool_start;
        public static Label lab;
        public static Control control;
        public static string strbiaoshi;
        public static string id_backimg;
        public static string controltitleid;
        public static int controlxuhao;
        public static ToolTarForm toolbar;
        /// <summary>
        /// 界面大小，排列时不超出
        /// </summary>
        public static Size size;
    }

    public class MyControlPublicClass
    {
        /// <summary>
        /// 把已安装的字体名称加入下拉框
        /// </summary>
        public static void GetFontString(ToolStripComboBox cobox)
        {
            MyProject.ToolTarForm.GetFontString(cobox);
        }
    }
}

namespace MyWinformControl.myif
{
}
