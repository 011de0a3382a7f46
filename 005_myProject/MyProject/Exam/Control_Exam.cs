namespace MyProject
{
    /// <summary>
    /// 模拟考场: a mock exam on the chosen subject, drawn at random from 题库 by type, marked and saved when handed in.
    /// </summary>
    public class Control_Exam : ExamPaper
    {
        /// <summary>Questions drawn per type (单选题, 多选题, 判断题); fewer when the bank holds fewer.</summary>
        internal static readonly int[] Counts = { 20, 10, 20 };

        /// <summary>Shows the subject; a paper in progress is kept.</summary>
        public void ini()
        {
            if (InProgress) return;
            lb_info.Text = string.IsNullOrEmpty(CommonClass.kemu) ? "请先选择科目" : "模拟考场：" + CommonClass.kemu;
            bt_start.Enabled = !string.IsNullOrEmpty(CommonClass.kemu);
        }

        protected internal override void Start()
        {
            NewPaper("模拟考试");
            double[] feng = { CommonClass.feng_danxuan, CommonClass.feng_duoxuan, CommonClass.feng_panduan };
            for (int i = 0; i < Types.Length; i++) AddType(Types[i], Draw(kemu, Types[i], Counts[i]), feng[i]);
            if (!Begin(MyModule.shijian)) Paway.Windows.Forms.Frm_msg.show("提示！", "该科目的题库中还没有题目！", 1);
        }

    }
}
