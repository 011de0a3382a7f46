// Stand-in for Paway.Windows.Forms.Frm_Base (third-party skin library, not served): a plain Form
// holding the two small title panels its derived designers place and reorder.
using System.Drawing;
using System.Windows.Forms;

namespace Paway.Windows.Forms
{
    public class Frm_Base : Form
    {
        protected Panel panel1 = new Panel { BackColor = Color.Transparent, Size = new Size(40, 20) };
        protected Panel panel2 = new Panel { BackColor = Color.Transparent, Size = new Size(30, 20) };

        public Frm_Base()
        {
            Controls.Add(panel1);
            Controls.Add(panel2);
        }
    }
}
