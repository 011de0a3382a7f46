/*
 * A fixed dialog for the names kept in one column of a given table, limited to the current group.
 * Names reads them, and Add, Rename and Delete write them. After every action Fill rebinds the
 * list, and Done reports any refusal first. Choosing an item copies it into the text box, so
 * Rename changes the selected item to whatever is typed. Every query compares coalesce(组别,'') with
 * Group, so rows with a null group count as the empty group.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DataClass.Utils;

namespace MyProject
{
    /// <summary>
    /// A list of names kept in one column of a table with 组别 (科目管理: table 科目, column 科目): add, rename
    /// and delete the current group's names.
    /// </summary>
    public class project : Form
    {
        private readonly MyModule MyMc = new MyModule();
        private readonly string table;
        private readonly string column;
        private readonly ListBox lst = new ListBox { Location = new Point(12, 12), Size = new Size(200, 250) };
        private readonly TextBox tb_name = new TextBox { Location = new Point(225, 12), Width = 150 };

        public project(string table, string column, string title)
        {
            this.table = table;
            this.column = column;
            Text = title;
            ClientSize = new Size(390, 275);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(lst);
            Controls.Add(tb_name);
            string[] texts = { "添加", "修改", "删除", "关闭" };
            // Paired with texts by index: add, rename, delete and close.
            EventHandler[] clicks = { bt_add_Click, bt_change_Click, bt_del_Click, (s, e) => Close() };
            for (int i = 0; i < texts.Length; i++)
            {
                Button bt = new Button { Text = texts[i], Location = new Point(225, 50 + 40 * i), Size = new Size(150, 28) };
                bt.Click += clicks[i];
                Controls.Add(bt);
            }
            // When nothing is selected, the box gets null, which shows as empty.
            lst.SelectedIndexChanged += (s, e) => tb_name.Text = lst.SelectedItem?.ToString();
            Load += (s, e) => Fill();
        }

        /// <summary>
        /// A null ManageNumber becomes "", which matches the coalesce in the queries.
        /// </summary>
        private static string Group { get { return CommonClass.ManageNumber ?? ""; } }

        public List<string> Names()
        {
            List<string> names = new List<string>();
            // The table and column names are joined into the text, and only the values are
            // parameters.
            foreach (DataRow row in new MyModule().getParamDataTable("select " + column + " from " + table + " where coalesce(组别,'')=?", Group).Rows)
            {
                names.Add(row[0].ToString());
            }
            return names;
        }

        /// <summary>
        /// Returns the reason a name is refused (empty or taken), or null.
        /// </summary>
        public string Add(string name)
        {
            if (string.IsNullOrEmpty(name)) return "请输入名称！";
            // Uses an exact, case-sensitive match within the group.
            if (Names().Contains(name)) return "“" + name + "”已存在！";
            MyMc.getsqlcom("insert into " + table + " (" + column + ",组别) values (?,?)", name, Group);
            return null;
        }

        public string Rename(string oldName, string newName)
        {
            if (string.IsNullOrEmpty(newName)) return "请输入名称！";
            // Renaming a name to itself is refused as taken, for example "A" to "A".
            if (Names().Contains(newName)) return "“" + newName + "”已存在！";
            // Renames every row with oldName in the group.
            MyMc.getsqlcom("update " + table + " set " + column + "=? where " + column + "=? and coalesce(组别,'')=?", newName, oldName, Group);
            return null;
        }

        public void Delete(string name)
        {
            // Removes every row with that name in the group.
            MyMc.getsqlcom("delete from " + table + " where " + column + "=? and coalesce(组别,'')=?", name, Group);
        }

        private void Fill()
        {
            lst.DataSource = Names();
        }

        /// <summary>
        /// The list is refilled even after a refusal.
        /// </summary>
        private void Done(string refused)
        {
            if (refused != null)
            {
                MessageBox.Show(refused, "提示！");
            }
            Fill();
        }

        private void bt_add_Click(object sender, EventArgs e)
        {
            try { Done(Add(tb_name.Text.Trim())); }
            catch (Exception er) { DialogUtil.Tip(er); }
        }

        private void bt_change_Click(object sender, EventArgs e)
        {
            if (lst.SelectedItem == null) return;
            try { Done(Rename(lst.SelectedItem.ToString(), tb_name.Text.Trim())); }
            catch (Exception er) { DialogUtil.Tip(er); }
        }

        private void bt_del_Click(object sender, EventArgs e)
        {
            if (lst.SelectedItem == null) return;
            if (MessageBox.Show("确定删除“" + lst.SelectedItem + "”吗？", "提示！", MessageBoxButtons.OKCancel) != DialogResult.OK) return;
            // Delete returns nothing, so Fill is called here instead of through Done.
            try { Delete(lst.SelectedItem.ToString()); Fill(); }
            catch (Exception er) { DialogUtil.Tip(er); }
        }
    }
}
