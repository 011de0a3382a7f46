/*
 * Drives the exam client's screens through their public members to check marking, saving, the
 * records grid, the wrong-question redo and practice mode. Each test gets a new temporary folder
 * holding a copy of DbNetExamSytem.sql and points OLEDB_SQLITE_DIR at it. It also sets the
 * CommonClass statics the screens read and inserts six bank rows. Screens are docked into one host
 * form. Answer ticks option controls and reports each one to the screen through Choose, the way a
 * click would. SitMockExam is the shared starting point for later tests: one right and one wrong
 * answer for each question type.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataClass;
using MyProject;
using QuaveZa;
using Xunit;

namespace NetExamSytem.Tests
{
    /// <summary>
    /// The client's exam screens as its user drives them, each test on its own database made from
    /// DbNetExamSytem.sql in a temporary folder (OLEDB_SQLITE_DIR), with two questions of each type.
    /// </summary>
    public class ExamScreensTests : IDisposable
    {
        /// <summary>
        /// The Guid suffix gives each test its own folder, because xUnit builds a new instance of
        /// the class for every test, so no rows carry over from one test to the next.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "NetExamSytem.Tests." + Guid.NewGuid().ToString("N"));
        private readonly MyModule db = new MyModule();
        /// <summary>
        /// Every screen under test is added to this one form, so disposing it in Dispose also
        /// disposes the screens.
        /// </summary>
        private readonly Form host = new Form();

        public ExamScreensTests()
        {
            Directory.CreateDirectory(dir);
            // The script is looked up next to the test assembly, so it has to be copied to the
            // build output. File.Copy throws if it is not there.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DbNetExamSytem.sql"), Path.Combine(dir, "DbNetExamSytem.sql"));
            // The variable is process-wide, so Dispose clears it again.
            Environment.SetEnvironmentVariable("OLEDB_SQLITE_DIR", dir);
            // This static connection string is shared by every MyModule in the process, so it is
            // set again before each test.
            MyModule.m_str_sqlcon = "Provider=sqloledb;Data Source=127.0.0.1,1433;Database=DbNetExamSytem;User id=sa;PWD=x";
            CommonClass.UserType = "网络版用户";
            CommonClass.Names = "admin";
            CommonClass.ManageNumber = "1";
            CommonClass.UserId = "1";
            // kemu is the same 科目 value that is written into every bank row below.
            CommonClass.kemu = "计算机基础";
            // TitleRandom is an ordering clause that question queries have appended to them.
            CommonClass.TitleRandom = "order by newid()";
            // Each row holds 题型, 题目, the key and five option texts. A key is made of option
            // letters for choice questions (several letters for 多选题) or is 正确/错误 for 判断题. Only the
            // fourth row fills a fifth option, so its key ACE can include E.
            string[][] bank =
            {
                new[] { "单选题", "1+1=?", "B", "1", "2", "3", "4", "" },
                new[] { "单选题", "2+2=?", "D", "1", "2", "3", "4", "" },
                new[] { "多选题", "偶数有", "BD", "1", "2", "3", "4", "" },
                new[] { "多选题", "奇数有", "ACE", "1", "2", "3", "4", "5" },
                new[] { "判断题", "1<2", "正确", "", "", "", "", "" },
                new[] { "判断题", "2<1", "错误", "", "", "", "", "" },
            };
            // Row i gets 序号 i+1 and 解析 "解析"+(i+1). For example, the first 单选题 gets 解析1, which the
            // practice test expects to see in its feedback text.
            for (int i = 0; i < bank.Length; i++)
            {
                // The ? placeholders are bound by position to the values that follow, in the order
                // of the column list.
                db.getsqlcom("insert into 题库 (序号,科目,题型,题目,答案,解析,选项1,选项2,选项3,选项4,选项5) values (?,?,?,?,?,?,?,?,?,?,?)",
                    i + 1, "计算机基础", bank[i][0], bank[i][1], bank[i][2], "解析" + (i + 1), bank[i][3], bank[i][4], bank[i][5], bank[i][6], bank[i][7]);
            }
        }

        /// <summary>
        /// The host is disposed first, then the variable is cleared, then the folder is deleted. An
        /// IOException from the delete is ignored, so a folder that cannot be removed does not fail
        /// the test.
        /// </summary>
        public void Dispose()
        {
            host.Dispose();
            Environment.SetEnvironmentVariable("OLEDB_SQLITE_DIR", null);
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }

        /// <summary>
        /// Docks the screen to fill the host, adds it and shows the host. It returns the same
        /// screen, typed, so a call like Show(new Control_Exam()) can be used directly.
        /// </summary>
        private T Show<T>(T screen) where T : Control
        {
            screen.Dock = DockStyle.Fill;
            host.Controls.Add(screen);
            host.Show();
            return screen;
        }

        /// <summary>Shows question tihao and clicks the options whose letters (or 正确/错误) make up answer, last first.</summary>
        private static void Answer(ExamPaper paper, Que_Type q, int tihao, string answer)
        {
            // Go moves the screen to question tihao before any option is set.
            paper.Go(q, tihao);
            // Options run from q.num down to 1. Option i is the control named q.type+i and is
            // labelled q.xuanxiang[i-1]. For answer "BD" with four options, D is ticked first,
            // then C and A are skipped, then B is ticked.
            for (int i = q.num; i >= 1; i--)
            {
                // Contains is a substring test, so a 判断题 answer of 正确 matches only the option
                // labelled 正确.
                if (!answer.Contains(q.xuanxiang[i - 1])) continue;
                ButtonBase option = (ButtonBase)q.tabpage.Controls.Find(q.type + i, true)[0];
                // Checked is set directly on the CheckBox or RadioButton, and then Choose is told
                // about the control instead of a mouse click happening.
                if (option is CheckBox) ((CheckBox)option).Checked = true; else ((RadioButton)option).Checked = true;
                paper.Choose(q, option);
            }
        }

        private static string Key(Que_Type q, int tihao)
        {
            // Reads from the screen's own table q.dt, so the key follows the order the screen
            // loaded, not the bank's 序号.
            return q.dt.Rows[tihao - 1]["答案"].ToString();
        }

        /// <summary>A wrong answer of the same kind: another letter, part of a multiple key, the other of 正确/错误.</summary>
        private static string Wrong(Que_Type q, int tihao)
        {
            string key = Key(q, tihao);
            // For 多选题 only the key's first letter is used: "ACE" gives "A", which is part of the
            // key and so is marked wrong.
            if (q.name == "多选题") return key.Substring(0, 1);
            // Otherwise it is the first label that differs from the key: key B gives "A", and 正确
            // gives 错误.
            return q.xuanxiang.First(x => x != key);
        }

        /// <summary>Sits a mock exam: the first question of each type right, the second wrong.</summary>
        private Control_Exam SitMockExam()
        {
            Control_Exam exam = Show(new Control_Exam());
            // ini is called before Start, the same order every exam screen here is driven in.
            exam.ini();
            exam.Start();
            foreach (Que_Type q in exam.types)
            {
                Answer(exam, q, 1, Key(q, 1));
                Answer(exam, q, 2, Wrong(q, 2));
            }
            return exam;
        }

        [Fact]
        public void MockExam_MarksEachTypeKeepsThePaperOnIniAndSavesIt()
        {
            Control_Exam exam = SitMockExam();
            Assert.Equal(new[] { "单选题", "多选题", "判断题" }, exam.types.Select(q => q.name));
            Assert.All(exam.types, q => Assert.Equal(2, q.geshu));
            Que_Type duoxuan = exam.types[1];
            Assert.Equal(Key(duoxuan, 1), duoxuan.dt.Rows[0]["所选答案"]);   // ticked last letter first, stored sorted

            exam.ini();   // what the main form does whenever it regains focus
            Assert.True(exam.InProgress);
            Assert.Same(duoxuan, exam.types[1]);
            Assert.Equal(Key(duoxuan, 1), duoxuan.dt.Rows[0]["所选答案"]);

            // Save returns the total. ExamScore shows one right answer is worth 2 for 单选题, 3 for
            // 多选题 and 1 for 判断题, so the total is 2+3+1=6.
            Assert.Equal(2 + 3 + 1, exam.Save());
            Assert.False(exam.InProgress);
            Assert.Equal(new[] { 2d, 3d, 1d }, exam.types.Select(q => q.ExamScore()));
            // MyModule.bianhao is the exam number of the paper just saved. The six rows are the
            // two questions of each of the three types.
            DataTable paper = db.getDataTable("select 题型, 答案, 所选答案 from 试卷 where 考试编号='" + MyModule.bianhao + "' order by 题型, 序号");
            Assert.Equal(6, paper.Rows.Count);
            Assert.Equal(3, paper.Rows.Cast<DataRow>().Count(r => r["答案"].Equals(r["所选答案"])));
            // Single holds because the fresh database has no earlier records.
            DataRow record = db.getDataTable("select * from 考试信息").Rows.Cast<DataRow>().Single();
            Assert.Equal(new object[] { MyModule.bianhao, "admin", "计算机基础", "模拟考试", 6d },
                new[] { record["考试编号"], record["姓名"], record["科目"], record["考试类型"], Convert.ToDouble(record["得分"]) });
        }

        [Fact]
        public void Task_SatWithItsCountsAndMarks_RecordsShowItBesideTheMockExam()
        {
            SitMockExam().Save();
            // The task asks for one 单选题 at 5, no 多选题, and two 判断题 at 2.5 each. Its 组别 "1" is the
            // same value as CommonClass.ManageNumber.
            db.getsqlcom("insert into 考试任务 (组别,科目,任务名称,单选题数量,单选题分数,多选题数量,多选题分数,判断题数量,判断题分数,考试时间,及格分数) values (?,?,?,?,?,?,?,?,?,?,?)",
                "1", "计算机基础", "期末考试", 1, 5, 0, 3, 2, 2.5, 30, 60);
            Control_Test test = Show(new Control_Test());
            test.ini();
            test.Start();
            // A type with a count of 0 is not included in types.
            Assert.Equal(new[] { "单选题", "判断题" }, test.types.Select(q => q.name));
            Assert.Equal(new[] { 1, 2 }, test.types.Select(q => q.geshu));
            Answer(test, test.types[0], 1, Key(test.types[0], 1));
            Answer(test, test.types[1], 1, Key(test.types[1], 1));
            Answer(test, test.types[1], 2, Wrong(test.types[1], 2));
            // 5 for the right 单选题, plus 2.5 for the right first 判断题, plus 0 for the wrong second
            // one, gives 7.5.
            Assert.Equal(5 + 2.5, test.Save());

            Control_jilu jilu = Show(new Control_jilu());
            jilu.init();
            // The records grid is the screen's first child control.
            DataGridView grid = (DataGridView)jilu.Controls[0];
            // Both saved exams are listed: the task first, then the mock exam.
            Assert.Equal(new[] { "期末考试", "模拟考试" }, grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["考试类型"].Value));
        }

        [Fact]
        public void WrongQuestions_RedoneRight_LeaveTheList()
        {
            SitMockExam().Save();
            Control_WrongQues wrong = Show(new Control_WrongQues());
            wrong.ini();
            wrong.Start();
            // The mock exam left exactly one wrong question of each type, so the redo screen loads
            // one question per type.
            Assert.All(wrong.types, q => Assert.Equal(1, q.geshu));
            foreach (Que_Type q in wrong.types) Answer(wrong, q, 1, Key(q, 1));
            wrong.ini();   // a redo in progress is kept
            Assert.Equal(3, wrong.types.Count);

            // Redo returns 3, one corrected question per type.
            Assert.Equal(3, wrong.Redo());
            // count(*) comes back as a long. No 试卷 row still differs from its key after the redo.
            Assert.Equal(0L, db.getDataTable("select count(*) from 试卷 where 所选答案<>答案").Rows[0][0]);
            wrong.ini();
            // With nothing left to redo, ini shows a message in the last label of the second child
            // control.
            Assert.Equal("没有需要重做的错题", wrong.Controls[1].Controls.OfType<Label>().Last().Text);
        }

        [Fact]
        public void Practice_GoesThroughTheBankInOrder_ShowingKeyAndExplanation()
        {
            Control_Practice practice = Show(new Control_Practice());
            practice.ini();
            Que_Type danxuan = practice.types[0];
            // Practice shows questions in bank order, with 序号 and a dot in front of 题目.
            Assert.Equal("1.1+1=?", danxuan.tabpage.Controls.Find("dan_timu", true)[0].Text);
            Panel tishi = (Panel)danxuan.tabpage.Controls.Find("dan_tishi", true)[0];
            Assert.False(tishi.Visible);

            // "A" is wrong for key B, so the hint panel opens with the key and 解析1.
            Answer(practice, danxuan, 1, "A");
            Assert.True(tishi.Visible);
            Assert.Equal("B", danxuan.tabpage.Controls.Find("dan_daan", true)[0].Text);
            Assert.Equal("回答错误！  解析：解析1", danxuan.tabpage.Controls.Find("dan_answer", true)[0].Text);

            // Moving to another question hides the hint panel again.
            practice.Go(danxuan, 2);
            Assert.False(tishi.Visible);
            Assert.Equal("2.2+2=?", danxuan.tabpage.Controls.Find("dan_timu", true)[0].Text);
        }
    }
}
