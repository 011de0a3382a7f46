namespace MyProject
{
    /// <summary>
    /// 我要练习: goes through the chosen subject's bank in order, type by type; the key and the explanation show once
    /// a question is answered (or on 查看答案). Nothing is saved.
    /// </summary>
    public class Control_Practice : ExamPaper
    {
        private string loaded;

        public Control_Practice()
        {
            bt_start.Visible = bt_submit.Visible = false;
        }

        /// <summary>Loads the subject's questions, unless they are loaded already (so the place is kept).</summary>
        public void ini()
        {
            if (loaded == CommonClass.kemu && types.Count > 0) return;
            loaded = CommonClass.kemu;
            NewPaper("顺序练习");
            foreach (string tixing in Types) AddType(tixing, new MyModule().getParamDataTable("select * from 题库 where 科目=? and 题型=? order by 序号, id", kemu, tixing), 1);
            lb_info.Text = Begin(0) ? "顺序练习：" + kemu : "该科目的题库中还没有题目";
        }
    }
}
