/*
 * Holds static state that the whole program shares. The judge controls' focus handlers store the
 * selected label, text box, control, ini section and background image id here, along with the seat
 * number and the toolbar that acts on them.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MyProject
{
    public class MyProjectPublicVar
    {

        public static bool bool_start;
        public static Label lab = null;
        public static TextBox txt = null;
        public static Control control = null;
        public static string strbiaoshi;
        public static string id_backimg;
        /// <summary>
        /// The layout toolbar that the focus handlers fill: made and shown when first needed.
        /// </summary>
        public static ToolTarForm toolbar
        {
            get
            {
                // If no toolbar exists or it was closed, a new ToolTarForm is created and shown.
                // The getter never assigns _toolbar itself, so it returns only what the setter
                // last stored.
                if (_toolbar == null || _toolbar.IsDisposed)
                {
                    new ToolTarForm().Show();
                }
                return _toolbar;
            }
            set { _toolbar = value; }
        }
        private static ToolTarForm _toolbar;
        public static Size size;
        public static int controlxuhao = 0;
        public static int Imgsize = 200;
        public static int id_huanjie = 1;
        public static bool bool_time;
        public static string time_style;
        public static double feng;
        public static double miao;
        public static double dou_bili = 1;
        public static string Str_huanjiename;
    }
}
