using System;
using System.Windows.Forms;
using DataClass.Utils;

namespace MyProject
{
    /// <summary>
    /// 考试记录: the exams sat in the chosen subject (table 考试信息), newest first. The manager sees its group's
    /// records, a network user his own, the standalone edition all of them.
    /// </summary>
    public class Control_jilu : UserControl
    {
        private readonly DataGridView dgv = NetQuery.Grid();

        public Control_jilu()
        {
            ForeColor = System.Drawing.Color.Black;
            Controls.Add(dgv);
        }

        public void init()
        {
            try
            {
                string sql = "select 考试编号,姓名,科目,考试类型,考试开始时间,考试结束时间,得分 from 考试信息 where 科目=?";
                string who = null;
                if (CommonClass.UserType == "网络版管理员")
                {
                    sql += " and 组别=?";
                    who = CommonClass.ManageNumber;
                }
                else if (CommonClass.UserType == "网络版用户")
                {
                    sql += " and 姓名=?";
                    who = CommonClass.Names;
                }
                sql += " order by id desc";
                dgv.DataSource = who == null ? new MyModule().getParamDataTable(sql, CommonClass.kemu) : new MyModule().getParamDataTable(sql, CommonClass.kemu, who);
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }
    }
}
