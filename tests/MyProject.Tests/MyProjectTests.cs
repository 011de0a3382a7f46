/*
 * Each test gets a new temporary folder, points MyModule's static connection string at info.exe
 * inside it, and resets the CommonClass statics and its config.ini sections. It then drives Login,
 * TitleManage, the three importers, Score and the layout tiles by calling their private handlers
 * through reflection. Answering answers the modal windows a call opens so that it does not block.
 * Pump spins the message loop for work that finishes later. Dispose frees the host forms before
 * deleting the folder.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using DataClass;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XWPF.UserModel;
using Xunit;

namespace MyProject.Tests
{
    /// <summary>
    /// Drives 005's desktop library through its own classes on a new database made from info.sql for each test.
    /// </summary>
    public class MyProjectTests : IDisposable
    {
        /// <summary>
        /// Used by every reflection helper here, so private handlers and fields on the forms can be
        /// reached as well as public ones.
        /// </summary>
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
        /// <summary>
        /// xUnit builds a new instance for each test, so each test gets its own folder. The "N"
        /// format gives 32 hex digits with no hyphens.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "myproject-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Seeds rows and reads them back directly, so the asserts check the database and not only
        /// what the forms show.
        /// </summary>
        private readonly MyModule db = new MyModule();
        /// <summary>
        /// Host forms made by Hosted are kept here so that Dispose can free them.
        /// </summary>
        private readonly List<Form> forms = new List<Form>();

        public MyProjectTests()
        {
            Directory.CreateDirectory(dir);
            // The connection string is static, so the classes under test that build their
            // connections from MyModule reach this test's file rather than the one beside the test
            // host.
            MyModule.M_str_sqlcon = "provider=microsoft.jet.oledb.4.0; Data Source=" + dir + "/info.exe";
            // config.ini lies beside the test host, shared with other test runs: only this test's sections are cleared.
            foreach (string section in new[] { "标题", "评委", "评委姓名" })
                Class_Function.EraseSection(section);
            // These statics outlive a test, so they are set again each time. The TitleManage test
            // expects a new question's 科目 to be 语文 and its 组别 to be 1, which match kemu and
            // ManageNumber here.
            CommonClass.kemu = "语文";
            CommonClass.ManageNumber = "1";
            CommonClass.TitleRandom = "order by newid()";
        }

        public void Dispose()
        {
            foreach (Form f in forms)
                f.Dispose();
            // The forms are disposed before the recursive delete, which also removes the database
            // file.
            Directory.Delete(dir, true);
        }

        private static object Get(object o, string name)
        {
            // GetField looks only at the object's runtime type, so a private field declared on a
            // base class is not found. A wrong name gives null here and then a
            // NullReferenceException.
            return o.GetType().GetField(name, Any).GetValue(o);
        }

        private static void Call(object o, string name, params object[] args)
        {
            Type t = o.GetType();
            // Walks up the base types until one of them declares the method, since DeclaredOnly
            // lookups miss private methods that are inherited. A name that no class declares
            // leaves t null and throws.
            while (t.GetMethod(name, Any | BindingFlags.DeclaredOnly) == null)
                t = t.BaseType;
            // With no arguments, the event-handler shape (sender o, EventArgs.Empty) is supplied.
            // Handlers that need another sender, a KeyPressEventArgs or a grid pass their own
            // arguments, which are used as given.
            t.GetMethod(name, Any | BindingFlags.DeclaredOnly).Invoke(o, args.Length == 0 ? new object[] { o, EventArgs.Empty } : args);
        }

        /// <summary>Runs action, answering every window it opens with OK (or Cancel); returns their texts.</summary>
        private static List<string> Answering(Action action, bool ok = true)
        {
            var seen = new List<string>();
            // Windows already open, including the test's own host forms, are left alone.
            var before = Application.OpenForms.Cast<Form>().ToList();
            // The WinForms timer ticks through the UI thread's message loop. A modal ShowDialog
            // runs its own loop, so ticks still arrive while action is blocked inside the dialog.
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    // ToList takes a snapshot, because closing a form changes OpenForms while it
                    // is being walked. Only modal forms are answered, so modeless ones such as the
                    // toolbar stay open.
                    foreach (Form f in Application.OpenForms.Cast<Form>().Except(before).Where(f => f.Modal).ToList())
                    {
                        // Records the title, a colon, then the label texts joined by "|". For
                        // example, a window titled 提示 with the single label 删除成功！ records as
                        // 提示:删除成功！, the form the asserts compare against.
                        seen.Add(f.Text + ":" + string.Join("|", f.Controls.OfType<Label>().Select(l => l.Text)));
                        // Setting DialogResult on a modal form closes it and makes ShowDialog
                        // return that value. Passing ok: false lets a test take the code's cancel
                        // branch.
                        f.DialogResult = ok ? DialogResult.OK : DialogResult.Cancel;
                    }
                };
                timer.Start();
                // The action runs synchronously. The timer is disposed when it returns, so windows
                // opened after that are not answered.
                action();
            }
            return seen;
        }

        private static void Pump(Func<bool> done)
        {
            // The 30-second limit plus the final assert make a stalled condition fail the test
            // instead of hanging it.
            DateTime end = DateTime.Now.AddSeconds(30);
            while (!done() && DateTime.Now < end)
                Application.DoEvents();
            Assert.True(done());
        }

        private T Hosted<T>(T control) where T : Control
        {
            // The fixed size gives a docked control the same layout in every run. Show creates the
            // handles, so load and focus handlers run as they do in the program.
            var form = new Form { Size = new Size(1100, 760) };
            form.Controls.Add(control);
            form.Show();
            forms.Add(form);
            return control;
        }

        private DataTable Rows(string where)
        {
            // Ordering by id keeps positional asserts such as Rows[0] tied to insertion order.
            return db.getDataTable("select * from 题库 where " + where + " order by id");
        }

        private void Seed(string kemu, string tx, int count, string answer, params string[] options)
        {
            // Builds count inserts with positional ? parameters. Rows get 序号 1..count, titles
            // 题1..题count and 组别 1. options needs at least four entries, or options[3] throws.
            var list = new List<SqlStrParameter>();
            for (int i = 1; i <= count; i++)
            {
                list.Add(new SqlStrParameter("insert into 题库 (序号,组别,科目,题型,题目,答案,选项1,选项2,选项3,选项4) values (?,?,?,?,?,?,?,?,?,?)",
                    i, "1", kemu, tx, "题" + i, answer, options[0], options[1], options[2], options[3]));
            }
            // The whole list goes to getsqlcom in one call.
            db.getsqlcom(list);
        }

        private static string Ini(string section, string key)
        {
            // The empty default makes "" mean that the key was never written.
            return Class_Function.ReadIniStr(section, key, "");
        }

        [Fact]
        public void Login_sets_the_user_on_the_right_password_and_refuses_a_wrong_one()
        {
            // The user's 组别 is 2, which the asserts after a successful login expect in
            // MyModule.ManageNumber.
            db.getsqlcom("insert into 用户信息 (用户名,密码,组别) values (?,?,?)", "张三", "123", "2");
            var login = new Login("用户信息");
            login.Show();
            ((TextBox)Get(login, "yonghuming")).Text = "张三";
            ((TextBox)Get(login, "mima")).Text = "124";
            // A wrong password shows exactly one window and leaves the login form visible.
            Assert.Single(Answering(() => Call(login, "button3_Click")));
            Assert.True(login.Visible);

            ((TextBox)Get(login, "mima")).Text = "123";
            // Enter in the password box logs in the same way as the button.
            Call(login, "mima_KeyPress", login, new KeyPressEventArgs('\r'));
            Assert.False(login.Visible);
            Assert.Equal("张三", CommonClass.Names);
            Assert.Equal("2", MyModule.ManageNumber);
            Assert.Equal("2", CommonClass.UserId);

            // 管理员信息 ships with the admin/admin that Login fills in before registration.
            login = new Login("管理员信息");
            login.Show();
            Assert.Equal("admin", ((TextBox)Get(login, "mima")).Text);
            Call(login, "button3_Click");
            Assert.Equal("admin", MyModule.Names);
            Assert.Equal("1", CommonClass.UserId);
        }

        [Fact]
        public void TitleManage_adds_edits_cancels_and_deletes_questions()
        {
            // tabControl2_SelectedIndexChanged is public and loads the grids. It is called
            // directly, with a null sender, because the tab never changes here.
            var tm = Hosted(new TitleManage { Dock = DockStyle.Fill });
            tm.tabControl2_SelectedIndexChanged(null, EventArgs.Empty);
            // The order matters: bt_add starts a new question, the fields are filled, then bt_keep
            // saves it and shows 添加成功.
            Call(tm, "bt_add_Click");
            ((TextBox)Get(tm, "ti")).Text = "1+1=?";
            ((ComboBox)Get(tm, "daan")).Text = "B";
            for (int i = 1; i <= 5; i++)
                ((TextBox)Get(tm, "xuanxiang" + i)).Text = "选" + i;
            Assert.Contains("提示!:添加成功!", Answering(() => Call(tm, "bt_keep_Click")));
            DataRow row = Rows("题型='单选题'").Rows.Cast<DataRow>().Single();
            Assert.Equal(new object[] { "语文", "1", "1+1=?", "B", "选5" }, new[] { row["科目"], row["组别"], row["题目"], row["答案"], row["选项5"] });

            // Editing a single-choice question keeps its option E.
            var grid = (DataGridView)Get(tm, "dataGridView2");
            // A current cell has to be set before xuanzhong, which is given the grid as its only
            // argument, loads that row for btn_updata to edit.
            grid.CurrentCell = grid[2, 0];
            Call(tm, "xuanzhong", grid);
            Call(tm, "btn_updata_Click");
            ((TextBox)Get(tm, "ti")).Text = "2+2=?";
            Answering(() => Call(tm, "bt_keep_Click"));
            row = Rows("题型='单选题'").Rows[0];
            Assert.Equal("2+2=?", row["题目"]);
            Assert.Equal("选5", row["选项5"]);

            Call(tm, "btn_updata_Click");
            ((TextBox)Get(tm, "ti")).Text = "changed";
            // button1 abandons the edit: the saved title comes back and bj is false again.
            Call(tm, "button1_Click");
            Assert.Equal("2+2=?", ((TextBox)Get(tm, "ti")).Text);
            Assert.False(tm.bj);

            // A fill-in question shows its answer in the answer box, and saving keeps it.
            Seed("语文", "填空题", 1, "北京", "", "", "", "");
            ((TabControl)Get(tm, "tabControl1")).SelectedIndex = 3;
            grid = (DataGridView)Get(tm, "dataGridView5");
            grid.CurrentCell = grid[2, 0];
            Call(tm, "xuanzhong", grid);
            Call(tm, "btn_updata_Click");
            Assert.Equal("北京", ((TextBox)Get(tm, "txt_daan")).Text);
            Answering(() => Call(tm, "bt_keep_Click"));
            Assert.Equal("北京", Rows("题型='填空题'").Rows[0]["答案"]);

            // The Delete key removes the checked rows on every tab (here 多选题), the menu too.
            Seed("语文", "多选题", 3, "AC", "a", "b", "c", "d");
            ((TabControl)Get(tm, "tabControl1")).SelectedIndex = 1;
            grid = (DataGridView)Get(tm, "dataGridView3");
            Assert.Equal(3, grid.Rows.Count);
            // With no row checked, deleting only shows a prompt and removes nothing.
            Assert.Contains("提示:请选择一条记录！", Answering(() => Call(tm, "tl_del_Click")));
            grid.Rows[1].Cells[0].Value = true;
            // OnKeyDown is protected, so it is invoked through reflection to raise the grid's
            // KeyDown as a real Delete press would.
            var onKeyDown = typeof(Control).GetMethod("OnKeyDown", Any);
            Assert.Contains("提示:删除成功！", Answering(() => onKeyDown.Invoke(grid, new object[] { new KeyEventArgs(Keys.Delete) })));
            // Only 题2, the checked row, is gone, leaving 题1 and 题3 in id order.
            Assert.Equal(new object[] { "题1", "题3" }, Rows("题型='多选题'").Rows.Cast<DataRow>().Select(r => r["题目"]));
            // After the reload, row 0 is 题1. Deleting it from the menu leaves one row.
            grid.Rows[0].Cells[0].Value = true;
            Answering(() => Call(tm, "tl_del_Click"));
            Assert.Single(Rows("题型='多选题'").Rows);
        }

        [Fact]
        public void TitleManage_keeps_the_splitter_and_pages_searches_and_clears_one_type()
        {
            Seed("语文", "单选题", 250, "A", "1", "2", "3", "4");
            Seed("数学", "单选题", 2, "A", "1", "2", "3", "4");
            Seed("语文", "判断题", 1, "正确", "", "", "", "");
            // The splitter width is read from this key when TitleManage is built, so the key is
            // written before the constructor runs.
            Class_Function.WriteIni("系统设置", "导航栏宽度", "260");
            var tm = Hosted(new TitleManage { Dock = DockStyle.Fill });
            Assert.Equal(260, ((SplitContainer)Get(tm, "splitContainer1")).SplitterDistance);
            tm.tabControl2_SelectedIndexChanged(null, EventArgs.Empty);
            var grid = (DataGridView)Get(tm, "dataGridView2");
            Func<object> first = () => grid.Rows[0].Cells["Col_timu"].Value;
            // 250 rows at 100 per page give 3 pages; the last page holds the remaining 50.
            Assert.Equal("3", ((Label)Get(tm, "lblPageCount")).Text);
            Assert.Equal(100, grid.Rows.Count);
            Call(tm, "btn_down_Click");
            Assert.Equal("题101", first());
            Call(tm, "btn_last_Click");
            Assert.Equal(50, grid.Rows.Count);
            ((TextBox)Get(tm, "txtCurrentPage")).Text = "4";
            // Page 4 is beyond the 3 pages, so it is refused with a prompt.
            Assert.Contains("提示:页码填写错误！", Answering(() => Call(tm, "btn_confirm_Click")));
            ((TextBox)Get(tm, "txtCurrentPage")).Text = "2";
            Call(tm, "btn_confirm_Click");
            Assert.Equal("题101", first());

            ((TextBox)Get(tm, "txt_search")).Text = "题12";
            Call(tm, "btn_search_Click");
            // 题12 matches 题12 and 题120 to 题129, which is 11 rows. btn_all brings back the first
            // full page.
            Assert.Equal(11, grid.Rows.Count);
            Call(tm, "btn_all_Click");
            Assert.Equal(100, grid.Rows.Count);
            ((TextBox)Get(tm, "txt_search")).Text = "题1*";
            // The * is not treated as a wildcard here, so no title matches and a prompt is shown.
            Assert.Contains("提示:没有查到有关这个题目的任何信息!", Answering(() => Call(tm, "btn_search_Click")));

            // Answering Cancel to the one confirmation keeps every row.
            Assert.Single(Answering(() => Call(tm, "bt_data_Click"), ok: false));
            Assert.Equal(250, Rows("科目='语文' and 题型='单选题'").Rows.Count);
            // Confirming deletes only the current subject and type (语文 单选题). The 数学 rows and the
            // 判断题 row survive, the grid empties and panel8 is hidden.
            Answering(() => Call(tm, "bt_data_Click"));
            Assert.Empty(Rows("科目='语文' and 题型='单选题'").Rows);
            Assert.Equal(2, Rows("科目='数学'").Rows.Count);
            Assert.Single(Rows("题型='判断题'").Rows);
            Assert.Equal(0, grid.Rows.Count);
            Assert.False(((Panel)Get(tm, "panel8")).Visible);
        }

        [Fact]
        public void TitleManage_shuffles_answers_with_their_option_texts()
        {
            Seed("语文", "单选题", 20, "B", "甲", "乙", "丙", "丁");
            Seed("语文", "多选题", 20, "AC", "a", "b", "c", "d");
            // A question with only option A filled keeps its answer.
            Seed("语文", "单选题", 1, "A", "唯一", "", "", "");
            var tm = Hosted(new TitleManage { Dock = DockStyle.Fill });
            var change = (Control)Get(tm, "bt_change");
            // Runs once for the single-choice tab (0) and once for the multiple-choice tab (1).
            foreach (int tab in new[] { 0, 1 })
            {
                ((TabControl)Get(tm, "tabControl1")).SelectedIndex = tab;
                tm.tabControl2_SelectedIndexChanged(null, EventArgs.Empty);
                Call(tm, "bt_change_Click");
                // Turning to another tab meanwhile leaves the shuffle on its own rows, and the
                // tab's query and the shuffle's updates each keep their own connection.
                ((TabControl)Get(tm, "tabControl1")).SelectedIndex = 2;
                // bt_change is enabled again once the shuffle has finished. Pump waits for that
                // while the message loop runs.
                Pump(() => change.Enabled);
            }
            // With only option A filled, there is nothing to swap, so the answer stays A.
            Assert.Equal("A", Rows("选项1='唯一'").Rows[0]["答案"]);
            foreach (DataRow r in Rows("题型='单选题' and 选项2<>''").Rows)
            {
                Assert.NotEqual("B", r["答案"]);
                // The correct text has to follow its letter. For example, an answer moved to C
                // gives 'C'-'A'+1 = 3, so 选项3 must now hold 乙. The NotEqual assert requires every
                // such row to have moved.
                Assert.Equal("乙", r["选项" + (r["答案"].ToString()[0] - 'A' + 1)]);
            }
            foreach (DataRow r in Rows("题型='多选题'").Rows)
            {
                string answer = r["答案"].ToString();
                Assert.NotEqual("AC", answer);
                // Multiple-choice answers stay in letter order, and the options they name must
                // still be a and c. For example, BD means 选项2 and 选项4 hold a and c.
                Assert.Equal(new string(answer.OrderBy(c => c).ToArray()), answer);
                Assert.Equal("ac", string.Concat(answer.Select(c => r["选项" + (c - 'A' + 1)]).OrderBy(t => t)));
            }
        }

        [Fact]
        public void Import_adds_the_questions_of_Excel_Word_and_text_files_to_the_subject()
        {
            string xls = Path.Combine(dir, "q.xls"), docx = Path.Combine(dir, "q.docx"), txt = Path.Combine(dir, "q.txt");
            var book = new HSSFWorkbook();
            ISheet sheet = book.CreateSheet("Sheet1");
            // Row 0 is the header that names the columns. The second question has an empty 题型 but
            // the answer 正确, and the asserts expect it to be stored as 判断题.
            string[][] cells =
            {
                new[] { "序号", "题型", "题目", "答案", "解析", "选项1", "选项2", "选项3" },
                new[] { "1", "单选题", "天空的颜色", "B", "看天", "红", "蓝", "绿" },
                new[] { "2", "", "地球是圆的", "正确", "", "", "", "" },
            };
            for (int r = 0; r < cells.Length; r++)
                for (int c = 0; c < cells[r].Length; c++)
                    (sheet.GetRow(r) ?? sheet.CreateRow(r)).CreateCell(c).SetCellValue(cells[r][c]);
            using (var fs = File.Create(xls))
                book.Write(fs);
            // No KeMu is set for the Excel import, and its rows land under 语文, the subject in
            // CommonClass.kemu.
            Assert.Equal(2, new ImportExcelFrm().Import(xls));

            // A section heading sets the type for the questions below it. Options start with a
            // letter and 、, and 答案： and 解析： start their fields. The explanation runs over two
            // lines, which the asserts expect joined by \r\n.
            string text = "一、多选题\n1、哪些是偶数\nA、2\nB、3\nC、4\n答案：AC\n解析：能被2整除\n的数\n二、填空题\n2. 1+1=____\n答案：2\n";
            var doc = new XWPFDocument();
            foreach (string line in text.Split('\n'))
                doc.CreateParagraph().CreateRun().SetText(line);
            using (var fs = File.Create(docx))
                doc.Write(fs);
            Assert.Equal(2, new ImportWordFrm { KeMu = "数学" }.Import(docx));
            // Code page 936 with CRLF line ends, so the text importer reads the same two questions
            // as the Word importer.
            File.WriteAllText(txt, text.Replace("\n", "\r\n"), Encoding.GetEncoding(936));
            Assert.Equal(2, new ImportTextFrm { KeMu = "数学" }.Import(txt));

            DataRow[] yuwen = Rows("科目='语文'").Rows.Cast<DataRow>().ToArray();
            Assert.Equal(new object[] { "单选题", "天空的颜色", "B", "看天", "蓝", "1" },
                new[] { yuwen[0]["题型"], yuwen[0]["题目"], yuwen[0]["答案"], yuwen[0]["解析"], yuwen[0]["选项2"], yuwen[0]["组别"] });
            Assert.Equal("判断题", yuwen[1]["题型"]);
            DataRow[] shuxue = Rows("科目='数学'").Rows.Cast<DataRow>().ToArray();
            Assert.Equal(4, shuxue.Length);
            // The Word import and the text import each add the same pair of rows, so the 4 数学 rows
            // are checked as two identical pairs in id order.
            foreach (DataRow[] pair in new[] { shuxue.Take(2).ToArray(), shuxue.Skip(2).ToArray() })
            {
                Assert.Equal(new object[] { "多选题", "哪些是偶数", "AC", "4", "能被2整除\r\n的数" },
                    new[] { pair[0]["题型"], pair[0]["题目"], pair[0]["答案"], pair[0]["选项3"], pair[0]["解析"] });
                Assert.Equal(new object[] { "填空题", "1+1=____", "2" }, new[] { pair[1]["题型"], pair[1]["题目"], pair[1]["答案"] });
            }
            // The two 多选题 copies are expected to be numbered 0 and 1, in id order.
            Assert.Equal(new object[] { 0, 1 }, shuxue.Where(r => (string)r["题型"] == "多选题").Select(r => r["序号"]));

            // The imported questions are what the editor lists.
            var tm = Hosted(new TitleManage { Dock = DockStyle.Fill });
            tm.tabControl2_SelectedIndexChanged(null, EventArgs.Empty);
            // Only the Excel 单选题 is in 语文, so the single-choice grid shows one row.
            Assert.Equal(1, ((DataGridView)Get(tm, "dataGridView2")).Rows.Count);
        }

        [Fact]
        public void Score_shows_the_mark_and_the_other_picture_below_the_pass_mark()
        {
            // 79.5 falls below the pass mark of 80, and 80 itself counts as a pass. The picture
            // below the mark is 70 wide; the pass picture is not.
            MyModule.passscore = 80;
            var below = new Score(79.5);
            var pass = new Score(80);
            Assert.Equal("79.5分", ((Label)Get(below, "label1")).Text);
            Assert.Equal(70, ((PictureBox)Get(below, "pictureBox1")).BackgroundImage.Width);
            Assert.NotEqual(70, ((PictureBox)Get(pass, "pictureBox1")).BackgroundImage.Width);
        }

        [Fact]
        public void Toolbar_and_drag_write_the_layout_to_the_ini_and_the_database()
        {
            // A stored photo under id 4, the tile's str_id, lets the test check that choosing a
            // transparent background clears it to DBNull.
            db.getsqlcom("update 系统设置 set 照片=? where id=4", new byte[] { 1, 2, 3 });
            var bq = Hosted(new Control_BQ(2, "标题") { str_id = "4", Bool_SetImage = true, Size = new Size(100, 50), Location = new Point(10, 10) });
            // The toolbar the focus handlers use is made and shown when first asked for.
            MyProjectPublicVar.toolbar = null;
            ToolTarForm bar = MyProjectPublicVar.toolbar;
            forms.Add(bar);
            Assert.True(bar.Visible);
            // Lets the new toolbar finish showing before focus handlers fill it.
            for (int i = 0; i < 20; i++)
                Application.DoEvents();
            bq.Control_GotFocus(bq, EventArgs.Empty);
            Assert.Equal("标题", MyProjectPublicVar.strbiaoshi);

            var lab = (Label)Get(bq, "lab");
            // From MiddleCenter, the left-align button keeps the vertical middle, which is why 中左
            // is written.
            lab.TextAlign = ContentAlignment.MiddleCenter;
            bool bold = lab.Font.Bold;
            bar.txt_width.Text = "150";
            bar.txt_hor.Text = "30";
            Call(bar, "cb_horleft_Click");
            Call(bar, "cbbold_Click");
            Call(bar, "背景透明ToolStripMenuItem_Click");
            // Each toolbar edit is applied at once and written under the section named by
            // strbiaoshi. Moving left to 30 puts the tile at (30, 10).
            Assert.Equal(new[] { "150", "30", "中左", "Transparent" }, new[] { Ini("标题", "width"), Ini("标题", "left2"), Ini("标题", "对齐方式"), Ini("标题", "背景颜色") });
            Assert.NotEqual(bold, lab.Font.Bold);
            // The font is stored as FontConverter's invariant string.
            Assert.Equal(new FontConverter().ConvertToInvariantString(lab.Font), Ini("标题", "字体"));
            Assert.Equal(DBNull.Value, db.getDataTable("select 照片 from 系统设置 where id=4").Rows[0][0]);
            Assert.Equal(new Point(30, 10), bq.Location);

            // Drag through Class_Move: hover picks the grip, the press and move drag, leaving saves.
            Type control = typeof(Control);
            Action<string, MouseButtons, int, int> mouse = (name, button, x, y) =>
                control.GetMethod(name, Any).Invoke(bq, new object[] { new MouseEventArgs(button, 1, x, y, 0) });
            // The tile is now 150 x 50, so (50, 25) is away from the edges and picks the move
            // grip. Moving to (60, 45) shifts it by (10, 20), from (30, 10) to (40, 30), which
            // leaving writes to left2 and top2.
            mouse("OnMouseMove", MouseButtons.None, 50, 25);
            mouse("OnMouseDown", MouseButtons.Left, 50, 25);
            mouse("OnMouseMove", MouseButtons.Left, 60, 45);
            control.GetMethod("OnMouseLeave", Any).Invoke(bq, new object[] { EventArgs.Empty });
            Assert.Equal(new[] { "40", "30" }, new[] { Ini("标题", "left2"), Ini("标题", "top2") });

            // A judge panel keeps the saved hidden photo setting, and a rename is its name.
            Class_Function.WriteIni("评委", "是否可见", "False");
            var pw = Hosted(new Control_Pw());
            // The saved 是否可见=False is read back as hidden and is not overwritten.
            Assert.False(pw.Bool_Pic_Pw);
            Assert.Equal("False", Ini("评委", "是否可见"));
            Call(pw, "重命名ToolStripMenuItem_Click");
            ((TextBox)Get(pw, "tb_name")).Text = "王芳";
            Call(pw, "button1_Click");
            Assert.Equal("王芳", pw.Str_name);

            // A judge panel's name font goes to [评委姓名], the section its layout is read from.
            Call(pw, "Panel_GotFocus", Get(pw, "panel2"), EventArgs.Empty);
            Assert.Equal("评委姓名", MyProjectPublicVar.strbiaoshi);
            Answering(() => Call(pw, "设置姓名字体ToolStripMenuItem_Click"));
            Assert.NotEqual("", Ini("评委姓名", "字体"));
            Assert.Equal("", Ini("评委", "字体"));
        }
    }
}
