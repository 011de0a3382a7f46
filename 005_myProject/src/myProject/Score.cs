/*
 * Shows a score screen. The constructor sets the score label and swaps the picture for a failing
 * score, Load switches the button caption when the ini language is English, and the button closes
 * the form.
 */
using System;
using System.Windows.Forms;

using DataClass;

namespace MyProject
{
    public partial class Score : Paway.Windows.Forms.Frm_Base
    {
        public Score(double cj)
        {
            InitializeComponent();

            label1.Text = cj.ToString() + "分";
            // A score equal to the pass mark keeps the default picture.
            if(cj < MyProject.CommonClass.passscore)
            {
                pictureBox1.BackgroundImage = Properties.Resources._70;
            }
        }

        private void button1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void Score_Load(object sender, EventArgs e)
        {
            string Language = Class_Function.ReadIniStr("系统设置", "语言", "中文");
            if (Language == "English")
            {
                button1.Text = "Confirm";
            }
        }
    }
}
