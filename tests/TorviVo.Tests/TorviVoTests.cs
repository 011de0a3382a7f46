/*
 * Tests the exam manager's start-up and its administrator screens by driving the real forms and
 * controls and checking their grids and the database. Each test runs on a fresh class instance, so
 * the constructor gives it a new database folder and resets the shared static session state. Menu
 * handlers and private fields are reached by reflection. Answering closes any modal window an
 * action opens, so calls that would block on a dialog can run unattended. Dispose puts back the
 * config.ini keys and removes the folder.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DataClass;
using DataClass.EncryptStr;
using MyProject;
using RegClass;
using Xunit;

namespace TorviVo.Tests
{
    /// <summary>
    /// The manager's start and screens as its administrator (group 1) drives them, each test on its own database
    /// made from DbNetExamSytem.sql in a temporary folder (OLEDB_SQLITE_DIR).
    /// </summary>
    public class TorviVoTests : IDisposable
    {
        /// <summary>
        /// Binding flags that reach private instance handlers and fields, such as cmb_kemu and the
        /// menu click handlers.
        /// </summary>
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
        /// <summary>
        /// The order matters: Dispose pairs each key with iniBefore by index.
        /// </summary>
        private static readonly string[] Keys = { "ip地址", "数据库名称", "数据库" };
        /// <summary>
        /// A GUID in the name gives every test instance its own folder, so no database is shared
        /// between tests.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "TorviVo.Tests." + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Lets tests insert seed rows and read results directly, next to what the screens show.
        /// </summary>
        private readonly MyModule db = new MyModule();
        // config.ini lies beside the shared test host: only the keys FormConfig writes are put back afterwards.
        private readonly string[] iniBefore = Keys.Select(k => Class_Function.ReadIniStr("系统设置", k)).ToArray();

        /// <summary>
        /// xUnit runs this before every test.
        /// </summary>
        public TorviVoTests()
        {
            Directory.CreateDirectory(dir);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DbNetExamSytem.sql"), Path.Combine(dir, "DbNetExamSytem.sql"));
            Environment.SetEnvironmentVariable("OLEDB_SQLITE_DIR", dir);
            // Test 1 clears this string so it can check that the main form rebuilds it from
            // config.ini.
            MyModule.m_str_sqlcon = "Provider=sqloledb;Data Source=127.0.0.1,1433;Database=DbNetExamSytem;User id=sa;PWD=x";
            // These statics outlive a test, so each one is set here again; later tests switch
            // UserType and kemu.
            CommonClass.UserType = "网络版管理员";
            CommonClass.Names = "admin";
            CommonClass.ManageNumber = "1";
            CommonClass.kemu = "计算机基础";
            PublicRegVar.proinfo = new AgentInfo.product { brand = "顶伯", worker = "作者", url_taobao = "http://127.0.0.1/" };
            // Tests start unregistered; only the first test turns registration on.
            PublicRegVar.boolreg = false;
        }

        /// <summary>
        /// Runs after every test, including failed ones.
        /// </summary>
        public void Dispose()
        {
            PublicRegVar.boolreg = false;
            for (int i = 0; i < Keys.Length; i++)
                Class_Function.WriteIni("系统设置", Keys[i], iniBefore[i] == "" ? null : iniBefore[i]);
            Environment.SetEnvironmentVariable("OLEDB_SQLITE_DIR", null);
            // An IOException is swallowed, so a file still held open does not fail the test.
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }

        /// <summary>
        /// Single throws unless the control holds exactly one grid, and the cast fails if that grid
        /// is not bound to a DataTable.
        /// </summary>
        private static DataTable Grid(Control screen)
        {
            return (DataTable)screen.Controls.OfType<DataGridView>().Single().DataSource;
        }

        /// <summary>
        /// Every cell is read through ToString, so DBNull comes back as an empty string.
        /// </summary>
        private static List<string> Column(DataTable dt, string name)
        {
            return dt.Rows.Cast<DataRow>().Select(r => r[name].ToString()).ToList();
        }

        /// <summary>Runs action, answering every window it opens with OK after handing it to onOpen; returns "type:texts" of each.</summary>
        private static List<string> Answering(Action action, Action<Form> onOpen = null)
        {
            // Each entry is the window's type name and its label texts joined by "|".
            var seen = new List<string>();
            // Forms already open before the action are left alone.
            var before = Application.OpenForms.Cast<Form>().ToList();
            // A Windows Forms timer ticks only while a message loop runs, which a modal dialog
            // supplies, so the handler runs while the action is blocked.
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    // ToList takes a copy first, because closing a form changes OpenForms during
                    // the loop.
                    foreach (Form f in Application.OpenForms.Cast<Form>().Except(before).Where(f => f.Modal).ToList())
                    {
                        seen.Add(f.GetType().Name + ":" + string.Join("|", f.Controls.OfType<Label>().Select(l => l.Text)));
                        onOpen?.Invoke(f);
                        // Setting DialogResult closes the modal form, and the blocked call goes
                        // on.
                        f.DialogResult = DialogResult.OK;
                    }
                };
                timer.Start();
                action();
            }
            return seen;
        }

        private static void Click(object form, string handler)
        {
            // The form is passed as sender. A wrong handler name gives null from GetMethod, and
            // the Invoke call then throws.
            form.GetType().GetMethod(handler, Any).Invoke(form, new object[] { form, EventArgs.Empty });
        }

        [Fact]
        public void StartTakesTheConfiguredDatabaseAndRefusesSubjectsAndUsersUntilRegistered()
        {
            Assert.True(FormConfig.Save("127.0.0.1", "DbNetExamSytem", "pw"));
            // Name and password are stored encrypted, as the main form decrypts them.
            Assert.Equal("DbNetExamSytem", EncryptStr.Decrypt(Class_Function.ReadIniStr("系统设置", "数据库名称")));
            Assert.NotEqual("pw", Class_Function.ReadIniStr("系统设置", "数据库"));
            MyModule.m_str_sqlcon = "";

            Frm_Main main = null;
            // Building the main form must not open any dialog.
            Assert.Empty(Answering(() => main = new Frm_Main()));
            using (main)
            {
                Assert.Contains("Database=DbNetExamSytem;", MyModule.m_str_sqlcon);
                Assert.Equal("顶伯网络版考试系统管理端", main.Text);

                // Unregistered, both menu items show the same refusal and no screen.
                List<string> seen = Answering(() => { Click(main, "科目管理ToolStripMenuItem_Click"); Click(main, "用户管理ToolStripMenuItem_Click"); });
                Assert.Equal(new[] { "Form:非注册版不执行此操作!", "Form:非注册版不执行此操作!" }, seen);

                // Registered: 科目管理 is modal, so the combo shows a subject added in it once it closes.
                PublicRegVar.boolreg = true;
                // The subject is added while the window is open; the combo is checked after OK
                // closes it.
                seen = Answering(() => Click(main, "科目管理ToolStripMenuItem_Click"), f => ((project)f).Add("网络基础"));
                Assert.StartsWith("project", seen.Single());
                ComboBox kemu = (ComboBox)main.GetType().GetField("cmb_kemu", Any).GetValue(main);
                Assert.Contains("网络基础", kemu.Items.Cast<string>());
                Assert.StartsWith("F_user", Answering(() => Click(main, "用户管理ToolStripMenuItem_Click")).Single());
            }
        }

        [Fact]
        public void ConfigWithoutSuchDatabaseIsRefusedAndChangesNothing()
        {
            Assert.True(FormConfig.Save("127.0.0.1", "DbNetExamSytem", "pw"));
            // Snapshot taken after a save that worked, so the failed save can be compared against
            // it.
            string con = MyModule.m_str_sqlcon;
            string[] ini = Keys.Select(k => Class_Function.ReadIniStr("系统设置", k)).ToArray();
            bool opened = true;
            // A missing database makes Save return false and leaves both the connection string and
            // the three keys unchanged.
            List<string> seen = Answering(() => opened = FormConfig.Save("127.0.0.1", "NoSuchDb", "pw2"));
            Assert.False(opened);
            Assert.Single(seen); // the connection's error message
            Assert.Equal(con, MyModule.m_str_sqlcon);
            Assert.Equal(ini, Keys.Select(k => Class_Function.ReadIniStr("系统设置", k)));
        }

        [Fact]
        public void ExamTasksAreAddedCheckedListedBySubjectAndDeleted()
        {
            var tasks = new Control_Project();
            // Counts and scores follow one order of question types. The row checks show index 1 is
            // multiple choice (score 3) and index 2 is true/false (count 4).
            int[] shu = { 5, 2, 4, 0 };
            double[] fen = { 2, 3, 1, 1 };
            Assert.Null(tasks.AddTask("期中", shu, fen, 60, 24));
            Assert.Equal("该任务名称已存在！", tasks.AddTask("期中", shu, fen, 60, 24));
            Assert.Equal("请输入任务名称！", tasks.AddTask("", shu, fen, 60, 24));
            // All counts zero is refused.
            Assert.Equal("请至少设置一道题！", tasks.AddTask("期末", new int[4], fen, 60, 24));
            tasks.ini();
            DataRow row = Grid(tasks).Rows.Cast<DataRow>().Single();
            Assert.Equal("期中", row["任务名称"]);
            Assert.Equal(4, Convert.ToInt32(row["判断题数量"]));
            Assert.Equal(3.0, Convert.ToDouble(row["多选题分数"]));
            Assert.Equal(60, Convert.ToInt32(row["考试时间"]));

            // Tasks are listed per CommonClass.kemu. Under another subject the list is empty and
            // the same task name is accepted again.
            CommonClass.kemu = "安全知识";
            tasks.ini();
            Assert.Empty(Grid(tasks).Rows);
            Assert.Null(tasks.AddTask("期中", shu, fen, 60, 24));
            CommonClass.kemu = "计算机基础";
            // The id comes from the row read before the subject switch, so this deletes the first
            // subject's task.
            tasks.DeleteTask(Convert.ToInt64(row["id"]));
            tasks.ini();
            Assert.Empty(Grid(tasks).Rows);
        }

        [Fact]
        public void UsersTabDecidesTheClientsSubjects()
        {
            // User li is put in group 2, so the group-1 grid still shows only admin.
            db.getsqlcom("insert into 用户信息 (用户名,密码,组别) values (?,?,?)", "li", "1", "2");
            // The client's own subject query (004_NetExamSytem Frm_main Load) for user 1.
            Func<List<string>> clientSubjects = () => Column(db.getDataTable("select 科目 from 科目 a inner join 用户科目 b on a.序号=b.kemuid and b.userid=1"), "科目");
            var users = new Control_UserForm();
            users.ini();
            DataRow admin = Grid(users).Rows.Cast<DataRow>().Single();
            Assert.Equal("admin", admin["用户名"]);
            Assert.Equal(true, admin["参加本科目"]);

            // Removes admin's link to the current subject (计算机基础), leaving the client only 安全知识.
            users.SetSubject(1, false);
            Assert.Equal(new[] { "安全知识" }, clientSubjects());
            users.ini();
            Assert.Equal(false, Grid(users).Rows[0]["参加本科目"]);
            users.SetSubject(1, true);
            // Setting the same subject twice still yields each subject once in the client's list.
            users.SetSubject(1, true);
            // Sorted because the join's row order is not fixed.
            Assert.Equal(new[] { "安全知识", "计算机基础" }, clientSubjects().OrderBy(s => s));
        }

        [Fact]
        public void RecordsAndWrongQuestionsShowTheGroupsExamsOfTheSubject()
        {
            // E1 and E2 belong to group 1 and 计算机基础, E3 to group 2, and E4 to another subject, so
            // only E1 and E2 are in scope.
            string[][] exams = { new[] { "1", "E1", "admin", "计算机基础" }, new[] { "1", "E2", "li", "计算机基础" }, new[] { "2", "E3", "wang", "计算机基础" }, new[] { "1", "E4", "admin", "安全知识" } };
            foreach (string[] e in exams)
                db.getsqlcom("insert into 考试信息 (组别,考试编号,姓名,科目,考试类型,得分) values (?,?,?,?,?,?)", e[0], e[1], e[2], e[3], "模拟考试", 50);
            string[][] answers = { new[] { "E1", "1", "A", "B" }, new[] { "E1", "2", "正确", "正确" }, new[] { "E2", "1", "A", "" }, new[] { "E2", "2", "正确", "正确 " }, new[] { "E3", "2", "正确", "错误" }, new[] { "E4", "3", "C", "D" } };
            foreach (string[] a in answers)
                db.getsqlcom("insert into 试卷 (考试编号,题型,序号,题目,答案,所选答案,题目id) values (?,?,?,?,?,?,?)", a[0], "单选题", 1, "题" + a[1], a[2], a[3], int.Parse(a[1]));

            var records = new Control_jilu();
            records.init();
            Assert.Equal(new[] { "E2", "E1" }, Column(Grid(records), "考试编号"));
            // As an ordinary user, only exams under the current name (admin) remain, so E1.
            CommonClass.UserType = "网络版用户";
            records.init();
            Assert.Equal(new[] { "E1" }, Column(Grid(records), "考试编号"));

            var wrong = new Control_CT();
            // Trace for 题1: E1 chose B and E2 left the answer blank, both against A, so it has 2
            // attempts and 2 errors. E3 and E4 fall outside the group or the subject.
            wrong.ini();
            DataRow row = Grid(wrong).Rows.Cast<DataRow>().Single();
            Assert.Equal("题1", row["题目"]);
            Assert.Equal(2, Convert.ToInt32(row["作答次数"]));
            Assert.Equal(2, Convert.ToInt32(row["错误次数"]));
        }

        [Fact]
        public void SubjectsAreAddedRenamedAndDeletedInTheGroup()
        {
            // A group-2 subject must neither be listed nor be touched by deletes.
            db.getsqlcom("insert into 科目 (科目,组别) values (?,?)", "其他组科目", "2");
            var subjects = new project("科目", "科目", "科目管理");
            // The two group-1 subjects the script provides, in the order they are listed.
            Assert.Equal(new[] { "计算机基础", "安全知识" }, subjects.Names());
            Assert.Null(subjects.Add("数学"));
            Assert.Equal("“数学”已存在！", subjects.Add("数学"));
            Assert.Equal("请输入名称！", subjects.Add(""));
            Assert.Equal("“安全知识”已存在！", subjects.Rename("数学", "安全知识"));
            Assert.Null(subjects.Rename("数学", "语文"));
            subjects.Delete("计算机基础");
            Assert.Equal(new[] { "安全知识", "语文" }, subjects.Names());
            // New or renamed subjects take the group from CommonClass.ManageNumber.
            Assert.Equal("1", db.getDataTable("select 组别 from 科目 where 科目='语文'").Rows[0][0]);
            Assert.Single(db.getDataTable("select * from 科目 where 科目='其他组科目'").Rows);
        }

        [Fact]
        public void UsersAreAddedToTheGroupAndDeleted()
        {
            // The query limits the list to group 1.
            var users = new F_user("select 序号,用户名 from 用户信息 where 组别='1' order by 序号", "用户信息");
            Assert.Null(users.AddUser("zhang", "123"));
            Assert.Equal("用户“zhang”已存在！", users.AddUser("zhang", "456"));
            Assert.Equal("请输入用户名和密码！", users.AddUser("wu", ""));
            DataRow zhang = db.getDataTable("select * from 用户信息 where 用户名='zhang'").Rows[0];
            Assert.Equal("123", zhang["密码"]);
            // The group is taken from ManageNumber, as it is for subjects.
            Assert.Equal("1", zhang["组别"]);
            users.DeleteUser(Convert.ToInt32(zhang["序号"]));
            // The whole table is read, so this proves the row is gone, not just hidden from the
            // group.
            Assert.Equal(new[] { "admin" }, Column(db.getDataTable("select 用户名 from 用户信息"), "用户名"));
        }
    }
}
