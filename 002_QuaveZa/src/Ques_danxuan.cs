using System.Drawing;
using System.Windows.Forms;

namespace QuaveZa
{
    /// <summary>
    /// 单选题: one single-choice question. The controls carry the names that Que_Type looks up for the type "rad_":
    /// rad_timu (the question), rad_1..rad_4 (the options, Tag = the answer letter), and the panel rad_tishi with
    /// rad_daan (the key) and rad_answer, hidden until the result is shown.
    /// </summary>
    public class Ques_danxuan : UserControl
    {
        public Ques_danxuan()
        {
            BackColor = Color.White;
            Controls.Add(new Label { Name = "rad_timu", Location = new Point(20, 20), Size = new Size(700, 60) });
            string[] letters = { "A", "B", "C", "D" };
            for (int i = 0; i < letters.Length; i++)
            {
                Controls.Add(new RadioButton { Name = "rad_" + (i + 1), Text = letters[i], Tag = letters[i], Location = new Point(40, 90 + 30 * i), AutoSize = true });
            }
            Panel tishi = new Panel { Name = "rad_tishi", Location = new Point(20, 220), Size = new Size(700, 60), Visible = false };
            tishi.Controls.Add(new Label { Text = "正确答案：", Location = new Point(0, 5), AutoSize = true });
            tishi.Controls.Add(new Label { Name = "rad_daan", Location = new Point(80, 5), AutoSize = true });
            tishi.Controls.Add(new Label { Name = "rad_answer", Location = new Point(0, 30), Size = new Size(700, 25) });
            Controls.Add(tishi);
        }
    }
}
