/*
 * Lists the exam tasks of the current group and subject, and lets the user add and delete them.
 * The constructor builds a wrapping top strip and a grid that fills the rest: a name box, then a
 * count spinner and a per-question mark spinner for each entry of Types, then the time and the
 * pass mark. The constructor loads nothing, so the host must call ini to fill the grid. Add reads
 * every spinner through Num and hands the values to AddTask, which checks them and inserts. Delete
 * confirms the choice and removes the task by id. Both reload through ini.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DataClass.Utils;

namespace MyProject
{
    /// <summary>
    /// 考试任务: the exams that the manager sets for the chosen subject (table 考试任务) and the client sits:
    /// how many questions of each type and the marks of each, the minutes allowed and the pass mark.
    /// </summary>
    public class Control_Project : UserControl
    {
        /// <summary>The question types of a task, in the order of the count and mark boxes.</summary>
        public static readonly string[] Types = { "单选题", "多选题", "判断题", "填空题" };
        /// <summary>
        /// Shared by the insert and delete commands. Each query builds its own MyModule instead.
        /// </summary>
        private readonly MyModule MyMc = new MyModule();
        private readonly DataGridView dgv = NetQuery.Grid();
        private readonly TextBox tb_name = new TextBox { Width = 160 };
        /// <summary>
        /// nud_shu[i] and nud_fen[i] belong to Types[i]. They stay null until the constructor fills
        /// them.
        /// </summary>
        private readonly NumericUpDown[] nud_shu = new NumericUpDown[4];
        private readonly NumericUpDown[] nud_fen = new NumericUpDown[4];
        private readonly NumericUpDown nud_time = new NumericUpDown { Maximum = 600, Value = 45, Width = 55 };
        private readonly NumericUpDown nud_pass = new NumericUpDown { Maximum = 1000, Value = 60, Width = 55 };

        public Control_Project()
        {
            ForeColor = Color.Black;
            FlowLayoutPanel top = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 66, Padding = new Padding(4) };
            top.Controls.Add(Caption("任务名称:"));
            top.Controls.Add(tb_name);
            for (int i = 0; i < Types.Length; i++)
            {
                // Counts are whole numbers from 0 to 500. Marks run from 0 to 100 in steps of 0.5,
                // start at 1 and show one decimal.
                nud_shu[i] = new NumericUpDown { Maximum = 500, Width = 50 };
                nud_fen[i] = new NumericUpDown { Maximum = 100, DecimalPlaces = 1, Increment = 0.5m, Value = 1, Width = 50 };
                top.Controls.Add(Caption(Types[i] + "数量:"));
                top.Controls.Add(nud_shu[i]);
                top.Controls.Add(Caption("每题分数:"));
                top.Controls.Add(nud_fen[i]);
            }
            top.Controls.Add(Caption("考试时间(分钟):"));
            top.Controls.Add(nud_time);
            top.Controls.Add(Caption("及格分数:"));
            top.Controls.Add(nud_pass);
            Button bt_add = new Button { Text = "添加任务", AutoSize = true };
            Button bt_del = new Button { Text = "删除任务", AutoSize = true };
            bt_add.Click += bt_add_Click;
            bt_del.Click += bt_del_Click;
            top.Controls.Add(bt_add);
            top.Controls.Add(bt_del);
            // The grid is added first and top last. Docking places the last-added control first,
            // so top takes the upper strip and the grid fills what is left. In the other order,
            // the grid would fill the whole control and the top strip would sit over it.
            Controls.Add(dgv);
            Controls.Add(top);
        }

        /// <summary>
        /// The number shown, also when it was typed and not yet taken into Value (Mono takes it only on the arrows).
        /// </summary>
        private static decimal Num(NumericUpDown box)
        {
            decimal value;
            // The typed text is clamped, not rounded. For example, "700" in nud_time gives 600,
            // while "abc" falls back to Value.
            return decimal.TryParse(box.Text, out value) ? Math.Max(box.Minimum, Math.Min(box.Maximum, value)) : box.Value;
        }

        private static Label Caption(string text)
        {
            return new Label { Text = text, AutoSize = true, Margin = new Padding(3, 7, 0, 0) };
        }

        public void ini()
        {
            try
            {
                // The ? placeholders are positional, so ManageNumber must come before kemu. On
                // failure the grid keeps its old contents.
                dgv.DataSource = new MyModule().getParamDataTable("select id,任务名称,单选题数量,单选题分数,多选题数量,多选题分数,判断题数量,判断题分数,填空题数量,填空题分数,考试时间,及格分数"
                    + " from 考试任务 where 组别=? and 科目=? order by id", CommonClass.ManageNumber, CommonClass.kemu);
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }

        /// <summary>
        /// Adds a task to the chosen subject; counts and marks follow Types. Returns the reason it is refused, or null.
        /// </summary>
        public string AddTask(string name, int[] shu, double[] fen, int minutes, double pass)
        {
            if (string.IsNullOrEmpty(CommonClass.kemu)) return "请先选择科目！";
            if (string.IsNullOrEmpty(name)) return "请输入任务名称！";
            // Only the counts are summed, and any mark, even 0, is accepted. For example,
            // {0,0,5,0} totals 5 and is accepted, while all zeros are refused.
            int total = 0;
            foreach (int n in shu) total += n;
            if (total == 0) return "请至少设置一道题！";
            // Names only have to be unique within one group and subject.
            if (new MyModule().getParamDataTable("select id from 考试任务 where 组别=? and 科目=? and 任务名称=?", CommonClass.ManageNumber, CommonClass.kemu, name).Rows.Count > 0)
                return "该任务名称已存在！";
            // shu and fen must have at least four entries, in Types order. Fewer entries throw,
            // and extra entries are ignored.
            MyMc.getsqlcom("insert into 考试任务 (组别,科目,任务名称,单选题数量,单选题分数,多选题数量,多选题分数,判断题数量,判断题分数,填空题数量,填空题分数,考试时间,及格分数)"
                + " values (?,?,?,?,?,?,?,?,?,?,?,?,?)", CommonClass.ManageNumber, CommonClass.kemu, name,
                shu[0], fen[0], shu[1], fen[1], shu[2], fen[2], shu[3], fen[3], minutes, pass);
            return null;
        }

        /// <summary>
        /// Deletes by id alone. The confirmation happens in bt_del_Click.
        /// </summary>
        public void DeleteTask(long id)
        {
            MyMc.getsqlcom("delete from 考试任务 where id=?", id);
        }

        private void bt_add_Click(object sender, EventArgs e)
        {
            try
            {
                int[] shu = new int[Types.Length];
                double[] fen = new double[Types.Length];
                for (int i = 0; i < Types.Length; i++)
                {
                    // The cast truncates, so typed text "2.7" gives 2.
                    shu[i] = (int)Num(nud_shu[i]);
                    fen[i] = (double)Num(nud_fen[i]);
                }
                string refused = AddTask(tb_name.Text.Trim(), shu, fen, (int)Num(nud_time), (double)Num(nud_pass));
                // A refusal is shown and the grid is not reloaded.
                if (refused != null)
                {
                    MessageBox.Show(refused, "提示！");
                    return;
                }
                ini();
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }

        private void bt_del_Click(object sender, EventArgs e)
        {
            if (dgv.CurrentRow == null) return;
            if (MessageBox.Show("确定删除任务“" + dgv.CurrentRow.Cells["任务名称"].Value + "”吗？", "提示！", MessageBoxButtons.OKCancel) != DialogResult.OK) return;
            try
            {
                // The "id" and "任务名称" cells exist only because ini's query selects those columns.
                DeleteTask(Convert.ToInt64(dgv.CurrentRow.Cells["id"].Value));
                ini();
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }
    }
}
