using System.Data;

namespace MyProject
{
    /// <summary>
    /// 错题重做: picks one of the user's earlier papers in the chosen subject and redoes its wrong questions; the new
    /// answers are written back to 试卷, so the ones now right leave the list.
    /// </summary>
    public class Control_WrongQues : ExamPaper
    {
        private DataTable papers = new DataTable();

        public Control_WrongQues()
        {
            cmb_choice.Visible = true;
            bt_start.Text = "重做错题";
            bt_submit.Text = "提交";
        }

        /// <summary>Lists the papers that still have wrong questions; a redo in progress is kept.</summary>
        public void ini()
        {
            if (InProgress) return;
            papers = new MyModule().getParamDataTable("select a.考试编号, a.考试类型, a.考试结束时间, count(b.id) as 错题数 from 考试信息 a inner join 试卷 b on a.考试编号=b.考试编号" +
                " where a.姓名=? and a.科目=? and (b.所选答案 is null or b.所选答案<>b.答案) group by a.考试编号, a.考试类型, a.考试结束时间 order by a.考试结束时间 desc",
                CommonClass.Names, CommonClass.kemu);
            cmb_choice.Items.Clear();
            foreach (DataRow row in papers.Rows) cmb_choice.Items.Add(row["考试结束时间"] + " " + row["考试类型"] + "（错题" + row["错题数"] + "道）");
            if (papers.Rows.Count > 0) cmb_choice.SelectedIndex = 0;
            bt_start.Enabled = papers.Rows.Count > 0;
            lb_info.Text = papers.Rows.Count > 0 ? "" : "没有需要重做的错题";
        }

        protected internal override void Start()
        {
            if (cmb_choice.SelectedIndex < 0) return;
            NewPaper("重做试卷");
            bianhao = MyModule.bianhao = papers.Rows[cmb_choice.SelectedIndex]["考试编号"].ToString();
            foreach (string tixing in Types)
            {
                AddType(tixing, new MyModule().getParamDataTable("select b.题目id, b.题目, b.答案, b.选项1, b.选项2, b.选项3, b.选项4, b.选项5, b.选项6, t.解析 from 试卷 b" +
                    " left join 题库 t on t.id=b.题目id where b.考试编号=? and b.题型=? and (b.所选答案 is null or b.所选答案<>b.答案) order by b.序号", bianhao, tixing), 1);
            }
            Begin(0);
        }

        protected internal override void Submit()
        {
            int total = 0;
            types.ForEach(q => total += q.geshu);
            Paway.Windows.Forms.Frm_msg.show("提示！", "本次重做答对" + Redo() + "道，共" + total + "道。", 1);
            ini();
        }

        /// <summary>Marks the redo (one per right answer) and writes the answers back to the paper.</summary>
        internal int Redo()
        {
            MyModule.bianhao = bianhao;
            int right = (int)Finish();
            foreach (QuaveZa.Que_Type q in types) q.updatetiku();
            return right;
        }
    }
}
