using System;
using System.Data;

namespace MyProject
{
    /// <summary>
    /// 参加考试: sits an exam task that the manager set (考试任务) for the user's group and the chosen subject: its
    /// questions per type, marks, minutes and pass mark.
    /// </summary>
    public class Control_Test : ExamPaper
    {
        private DataTable tasks = new DataTable();

        public Control_Test()
        {
            cmb_choice.Visible = true;
        }

        /// <summary>Lists the tasks; a paper in progress is kept.</summary>
        public void ini()
        {
            if (InProgress) return;
            tasks = new MyModule().getParamDataTable("select * from 考试任务 where 组别=? and 科目=? order by id", CommonClass.ManageNumber, CommonClass.kemu);
            cmb_choice.Items.Clear();
            foreach (DataRow row in tasks.Rows) cmb_choice.Items.Add(row["任务名称"] + "（" + row["考试时间"] + "分钟）");
            if (tasks.Rows.Count > 0) cmb_choice.SelectedIndex = 0;
            bt_start.Enabled = tasks.Rows.Count > 0;
            lb_info.Text = tasks.Rows.Count > 0 ? "" : "没有可参加的考试";
        }

        protected internal override void Start()
        {
            if (cmb_choice.SelectedIndex < 0) return;
            DataRow task = tasks.Rows[cmb_choice.SelectedIndex];
            NewPaper("模拟考试");
            foreach (string tixing in Types)
            {
                AddType(tixing, Draw(kemu, tixing, (int)Number(task[tixing + "数量"])), Number(task[tixing + "分数"]));
            }
            kaoshileixing = task["任务名称"].ToString();
            CommonClass.passscore = Number(task["及格分数"]);
            if (Begin(Number(task["考试时间"]))) lb_info.Text = kaoshileixing;
            else Paway.Windows.Forms.Frm_msg.show("提示！", "该科目的题库中还没有题目！", 1);
        }

        private static double Number(object value)
        {
            return value == DBNull.Value ? 0 : Convert.ToDouble(value);
        }
    }
}
