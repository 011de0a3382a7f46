using System;
using System.Windows.Forms;
using DataClass.Utils;

namespace MyProject
{
    /// <summary>
    /// 错题汇总: the questions of the chosen subject that the group's users answered wrongly (试卷 rows of the
    /// exams in 考试信息), the most often missed first.
    /// </summary>
    public class Control_CT : UserControl
    {
        private readonly DataGridView dgv = NetQuery.Grid();

        public Control_CT()
        {
            ForeColor = System.Drawing.Color.Black;
            Controls.Add(dgv);
        }

        public void ini()
        {
            try
            {
                const string wrong = "case when ltrim(rtrim(coalesce(b.所选答案,'')))<>ltrim(rtrim(coalesce(b.答案,''))) then 1 else 0 end";
                dgv.DataSource = new MyModule().getParamDataTable("select b.题型,b.题目,b.答案,count(*) as 作答次数,sum(" + wrong + ") as 错误次数"
                    + " from 试卷 b inner join 考试信息 a on a.考试编号=b.考试编号 where a.科目=? and a.组别=?"
                    + " group by b.题目id,b.题型,b.题目,b.答案 having sum(" + wrong + ")>0 order by sum(" + wrong + ") desc,b.题型",
                    CommonClass.kemu, CommonClass.ManageNumber);
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }
    }
}
