/*
 * Shows the users of the group with a tick column telling whether each user takes the current
 * subject, and writes each tick straight to 用户科目. ini counts each user's matching 用户科目 rows, turns
 * the count into a bool column, drops the count and leaves only that column editable. A click in
 * that column reads the pending state, commits it and calls SetSubject. KemuId finds the subject's
 * id by name and group.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DataClass.Utils;

namespace MyProject
{
    /// <summary>
    /// 人员管理: the group's users (用户信息) and whether each may take the chosen subject; ticking the box
    /// adds or removes the user's 用户科目 row, from which the client builds its subject list.
    /// </summary>
    public class Control_UserForm : UserControl
    {
        private readonly MyModule MyMc = new MyModule();
        private readonly DataGridView dgv = NetQuery.Grid();
        private readonly Label lb_tip = new Label { Dock = DockStyle.Top, Height = 24, TextAlign = ContentAlignment.MiddleLeft };

        public Control_UserForm()
        {
            ForeColor = Color.Black;
            // The shared grid starts read-only. It is opened here so ticks can change, and ini
            // locks every other column again.
            dgv.ReadOnly = false;
            Controls.Add(dgv);
            Controls.Add(lb_tip);
            dgv.CellContentClick += dgv_CellContentClick;
        }

        public void ini()
        {
            try
            {
                lb_tip.Text = "勾选可参加科目“" + CommonClass.kemu + "”考试的人员";
                // kemuid is passed first because its ? comes first in the text, inside the
                // subquery, ahead of 组别's.
                DataTable dt = new MyModule().getParamDataTable("select u.序号,u.用户名,(select count(*) from 用户科目 k where k.userid=u.序号 and k.kemuid=?) as 科目数"
                    + " from 用户信息 u where u.组别=? order by u.序号", KemuId(), CommonClass.ManageNumber);
                dt.Columns.Add("参加本科目", typeof(bool));
                foreach (DataRow row in dt.Rows)
                {
                    // Any count above zero ticks the box, so 2 rows also gives true.
                    row["参加本科目"] = Convert.ToInt64(row["科目数"]) > 0;
                }
                dt.Columns.Remove("科目数");
                dgv.DataSource = dt;
                foreach (DataGridViewColumn col in dgv.Columns)
                {
                    col.ReadOnly = col.Name != "参加本科目";
                }
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }

        /// <summary>
        /// Lets the user take the chosen subject, or no longer.
        /// </summary>
        public void SetSubject(int userid, bool take)
        {
            long kemuid = KemuId();
            // Deleting before inserting leaves at most one row per user and subject, however often
            // the box is clicked. Unticking only deletes.
            MyMc.getsqlcom("delete from 用户科目 where userid=? and kemuid=?", userid, kemuid);
            if (take)
            {
                MyMc.getsqlcom("insert into 用户科目 (kemuid,userid) values (?,?)", kemuid, userid);
            }
        }

        private long KemuId()
        {
            DataTable dt = new MyModule().getParamDataTable("select 序号 from 科目 where 科目=? and 组别=?", CommonClass.kemu, CommonClass.ManageNumber);
            // Returns -1 when the group has no subject of that name.
            return dt.Rows.Count > 0 ? Convert.ToInt64(dt.Rows[0][0]) : -1;
        }

        private void dgv_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || dgv.Columns[e.ColumnIndex].Name != "参加本科目") return;
            try
            {
                // EditedFormattedValue already holds the state after the click, while Value still
                // holds the old one until EndEdit commits it.
                bool take = Convert.ToBoolean(dgv.Rows[e.RowIndex].Cells[e.ColumnIndex].EditedFormattedValue);
                dgv.EndEdit();
                SetSubject(Convert.ToInt32(dgv.Rows[e.RowIndex].Cells["序号"].Value), take);
            }
            catch (Exception er)
            {
                DialogUtil.Tip(er);
            }
        }
    }
}
