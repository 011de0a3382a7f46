/*
 * Main window built on _360Form. The second button adds a new Ques_danxuan control, docks it to
 * fill the client area and brings it to the front so it covers the buttons; the first button calls
 * zhezhao.
 */
using System;
using System.Windows.Forms;
using MyProject;
using Paway.Windows.Forms;
using QuaveZa;



namespace QuaveZa
{
    public partial class Form1 : _360Form
    {
        public Form1()
        {
            InitializeComponent();
        }
       
        private void zhezhao()
        {
        }
        private void qqButton1_Click(object sender, EventArgs e)
        {
            this.zhezhao();
        }

        private void qqButton2_Click(object sender, EventArgs e)
        {
            Ques_danxuan s = new Ques_danxuan();
            this.Controls.Add(s);
            s.Dock = DockStyle.Fill;
            s.BringToFront();
        }
    }
}
