/*
 * A dialog that lists whatever the caller's sql returns and adds or deletes users in the caller's
 * table. Fill runs when the form loads and again after every successful change. AddUser checks the
 * input and inserts the user into the current group. Delete asks first, then removes the row by
 * 序号. Both the delete prompt and the delete itself read the grid's "用户名" and "序号" cells, so sql
 * must select those columns.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DataClass.Utils;

namespace MyProject
{
    /// <summary>
    /// 用户管理: the users that sql lists (序号, 用户名) from table; adds a user with a password to the current
    /// group, or deletes the selected one.
    /// </summary>
    public class F_user : Form
    {
        private readonly MyModule MyMc = new MyModule();
        /// <summary>
        /// sql only feeds the list and table only receives writes. They are not tied together, so
        /// the list shows exactly what sql returns.
        /// </summary>
        private readonly string sql;
        private readonly string table;
        private readonly DataGridView dgv = NetQuery.Grid();
        private readonly TextBox tb_name = new TextBox { Width = 110 };
        private readonly TextBox tb_pwd = new TextBox { Width = 110 };

        public F_user(string sql, string table)
        {
            this.sql = sql;
            this.table = table;
            ClientSize = new Size(520, 360);
            StartPosition = FormStartPosition.CenterScreen;
            FlowLayoutPanel top = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 36, Padding = new Padding(4) };
            Button bt_add = new Button { Text = "添加", AutoSize = true };
            Button bt_del = new Button { Text = "删除所选", AutoSize = true };
            bt_add.Click += bt_add_Click;
            bt_del.Click += bt_del_Click;
            top.Controls.AddRange(new Control[] { new Label { Text = "用户名:", AutoSize = true, Margin = new Padding(3, 7, 0, 0) }, tb_name,
                new Label { Text = "密码:", AutoSize = true, Margin = new Padding(3, 7, 0, 0) }, tb_pwd, bt_add, bt_del });
            Controls.Add(dgv);
            Controls.Add(top);
            // The list is queried when the form loads, not when it is built.
            Load += (s, e) => Fill();
        }

        /// <summary>
        /// Returns the reason a user is refused (a name or password missing, or the name taken), or null.
        /// </summary>
        public string AddUser(string name, string password)
        {
            // The caller trims first, so a name of only spaces counts as empty.
            if (string.IsNullOrEmpty(name) || string.IsNullOrEmpty(password)) return "请输入用户名和密码！";
            // The name is checked against the whole table, not only the current group.
            if (new MyModule().getParamDataTable("select 序号 from " + table + " where 用户名=?", name).Rows.Count > 0) return "用户“" + name + "”已存在！";
            // The new user gets CommonClass.ManageNumber as 组别.
            MyMc.getsqlcom("insert into " + table + " (用户名,密码,组别) values (?,?,?)", name, password, CommonClass.ManageNumber);
            return null;
        }

        public void DeleteUser(int id)
        {
            // Deletes by 序号 only, whatever the group.
            MyMc.getsqlcom("delete from " + table + " where 序号=?", id);
        }

        private void Fill()
        {
            try { dgv.DataSource = MyMc.getDataTable(sql); }
            catch (Exception er) { DialogUtil.Tip(er); }
        }

        private void bt_add_Click(object sender, EventArgs e)
        {
            try
            {
                string refused = AddUser(tb_name.Text.Trim(), tb_pwd.Text.Trim());
                if (refused != null)
                {
                    MessageBox.Show(refused, "提示！");
                    return;
                }
                // The boxes are cleared only on success, so refused input stays on screen for
                // correction.
                tb_name.Text = tb_pwd.Text = "";
                Fill();
            }
            catch (Exception er) { DialogUtil.Tip(er); }
        }

        private void bt_del_Click(object sender, EventArgs e)
        {
            if (dgv.CurrentRow == null) return;
            if (MessageBox.Show("确定删除用户“" + dgv.CurrentRow.Cells["用户名"].Value + "”吗？", "提示！", MessageBoxButtons.OKCancel) != DialogResult.OK) return;
            try { DeleteUser(Convert.ToInt32(dgv.CurrentRow.Cells["序号"].Value)); Fill(); }
            catch (Exception er) { DialogUtil.Tip(er); }
        }
    }
}
