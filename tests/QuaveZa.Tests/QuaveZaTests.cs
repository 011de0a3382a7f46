/*
 * Exercises Frm_main's private handlers on the database file that sits beside the program. The
 * constructor stashes and deletes any existing info.exe, so the first data access builds a fresh
 * one. Dispose deletes that file and writes the stash back. Field and Click reach private controls
 * and handlers by reflection, so the handlers run as menu clicks would. Answering runs a handler
 * while a 200 ms WinForms timer ticks inside the modal loops of the handler's dialogs. The timer
 * fills in file dialogs, clicks OK on message boxes and passes any other window to a callback, and
 * the tests assert on the label texts it collects.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DataClass;
using MyProject;
using Xunit;

namespace QuaveZa.Tests
{
    /// <summary>
    /// Frm_main's jobs on the database the program really opens: info.exe in the program folder (made from info.sql
    /// when missing). Under vstest that folder is the shared test host's, so each test puts back what it found there.
    /// Dialogs are answered as a user would: OK, the file name typed into the file dialog, which Mono opens in the
    /// desktop folder (XDG_DESKTOP_DIR, here a temporary folder).
    /// </summary>
    public class QuaveZaTests : IDisposable
    {
        private readonly string db = Path.Combine(Application.StartupPath, "info.exe");
        /// <summary>
        /// saved stays null if no file was there, and in that case Dispose leaves none behind.
        /// </summary>
        private readonly byte[] saved;
        private readonly string desk = Path.Combine(Path.GetTempPath(), "QuaveZa.Tests." + Guid.NewGuid().ToString("N"));
        private readonly Frm_main form;
        private readonly MyModule data = new MyModule();

        public QuaveZaTests()
        {
            if (File.Exists(db))
            {
                saved = File.ReadAllBytes(db);
                File.Delete(db);
            }
            Directory.CreateDirectory(desk);
            // This is set before the form exists, so file dialogs open in desk and a bare name
            // such as 题库.LQ is written there.
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desk);
            MyModule.UserType = "单机版用户";
            form = new Frm_main();
        }

        public void Dispose()
        {
            form.Dispose();
            // Removes whatever the test left behind before restoring the stash. The recursive
            // delete also removes any backup files in desk.
            File.Delete(db);
            if (saved != null) File.WriteAllBytes(db, saved);
            Directory.Delete(desk, true);
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", null);
        }

        private T Field<T>(object owner, string name)
        {
            // Looks up a private instance field by its exact name. GetField returns null for an
            // unknown name, so a renamed control shows up here as a NullReferenceException.
            return (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(owner);
        }

        private void Click(string handler)
        {
            // Calls a private handler with the form as sender and EventArgs.Empty. An exception
            // thrown inside the handler arrives wrapped in a TargetInvocationException.
            typeof(Frm_main).GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, new object[] { form, EventArgs.Empty });
        }

        private static IEnumerable<Control> All(Control c)
        {
            // Depth-first: each child comes before its own descendants, and c itself is not
            // included.
            return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));
        }

        /// <summary>Runs a job, answering each window it opens; returns the texts of the messages shown.</summary>
        private static List<string> Answering(Action job, string fileName, Action<Form> other = null)
        {
            var texts = new List<string>();
            var seen = new List<Form>();
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    // Only visible forms that have not yet been handled are looked at. File
                    // dialogs are never added to seen, so they are looked at again on each tick
                    // until they close.
                    foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible && !seen.Contains(f)).ToList())
                    {
                        Button[] buttons = All(f).OfType<Button>().ToArray();
                        // A file dialog is recognised by a ComboBox of exactly that type, not a
                        // subclass, with the editable DropDown style: the file name box.
                        ComboBox name = All(f).OfType<ComboBox>().FirstOrDefault(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown);
                        if (name != null)
                        {
                            name.Text = fileName;
                            // BeginInvoke makes the click run after this tick returns rather than
                            // inside it, so a dialog the click opens is handled on a later tick.
                            f.BeginInvoke((Action)buttons.First(b => b.Text == "Save" || b.Text == "Open").PerformClick);
                            continue;
                        }
                        seen.Add(f);
                        // The label texts are collected before any button is clicked, so each
                        // message's text is recorded.
                        texts.AddRange(All(f).OfType<Label>().Select(l => l.Text));
                        // Message boxes are found by their type name and answered with OK. Other
                        // windows go to the callback, or are closed if there is none.
                        if (f.GetType().Name == "MessageBoxForm") f.BeginInvoke((Action)buttons.First(b => b.Text == "OK").PerformClick);
                        else if (other != null) f.BeginInvoke((Action)(() => other(f)));
                        else f.BeginInvoke((Action)f.Close);
                    }
                };
                timer.Start();
                // The job runs on this thread. The timer is disposed as soon as the job returns.
                job();
            }
            return texts;
        }

        [Fact]
        public void The_database_is_info_exe_in_the_program_folder_and_the_chosen_subject_reaches_the_question_bank()
        {
            // The connection string names db itself, followed by a semicolon.
            Assert.Contains("Data Source=" + db + ";", MyModule.M_str_sqlcon);
            ComboBox kemu = Field<ComboBox>(form, "cmb_kemu");
            // This first data access creates info.exe, which must then contain 计算机基础 as its only
            // subject.
            data.KemuInfo(kemu, "select distinct 科目 from 科目", 0);
            Assert.True(File.Exists(db));
            Assert.Equal(new[] { "计算机基础" }, kemu.Items.Cast<string>());
            data.getsqlcom("insert into 科目 (科目,组别) values (?,'')", "安全知识");
            data.getsqlcom("insert into 题库 (科目,题型,题目,答案) values (?,'判断题','1<2','正确')", "安全知识");
            data.KemuInfo(kemu, "select distinct 科目 from 科目", 0);
            // Selecting an item runs the form's combo handler, which updates CommonClass.kemu and
            // TitleRandom.
            kemu.SelectedItem = "安全知识";
            // 002 sets MyModule's statics; the editor and the exam screens read CommonClass's.
            Assert.Equal("安全知识", CommonClass.kemu);
            Assert.StartsWith(" order by rnd(", CommonClass.TitleRandom);
            // The ordering suffix must be valid on a 题库 query and return the one new question.
            Assert.Single(data.getDataTable("select * from 题库 where 科目='安全知识'" + CommonClass.TitleRandom).Rows);
        }

        [Fact]
        public void Registration_shows_the_machine_code_of_the_start_up_check_and_refuses_a_wrong_key()
        {
            MyModule.SoftName = "明远单机版考试系统"; // as Frm_main_Load sets it
            var codes = new List<string>();
            // The callback acts only on Form4. It records the first text box, types a 23-character
            // code into the second and clicks register. Every window it is given is then closed.
            List<string> texts = Answering(() => Click("bt_zhuce_Click"), null, f =>
            {
                if (f is Form4)
                {
                    TextBox[] boxes = All(f).OfType<TextBox>().ToArray();
                    codes.Add(boxes[0].Text);
                    boxes[1].Text = "0123456789ABCDEFGHIJKLM";
                    All(f).OfType<Button>().First(b => b.Text == "注  册").PerformClick();
                }
                f.Close();
            });
            // Exactly one Form4 appeared, and it showed the same machine code SoftReg.getMNum
            // gives.
            Assert.Equal(new[] { new SoftReg().getMNum() }, codes);
            Assert.Contains("注册码错误，请核对后重新输入！", texts);
            Assert.False(MyModule.boolreg);
        }

        [Fact]
        public void Subject_management_is_modal_and_the_combo_is_refilled_after_it()
        {
            ComboBox kemu = Field<ComboBox>(form, "cmb_kemu");
            var titles = new List<string>();
            Answering(() => Click("ts_kemu_Click"), null, f =>
            {
                titles.Add(f.Text);
                // Add is expected to return null for a new subject.
                Assert.Null(((project)f).Add("安全知识"));
                f.Close();
            });
            // Only one window opened, and its title is asserted.
            Assert.Equal(new[] { "科目管理" }, titles);
            // The combo is refilled after the dialog closes, with the new subject after the
            // existing one.
            Assert.Equal(new[] { "计算机基础", "安全知识" }, kemu.Items.Cast<string>());
        }

        [Fact]
        public void Backup_copies_info_exe_to_the_chosen_LQ_file_and_restore_copies_it_back_and_reloads_the_page()
        {
            // Gives the records page one row to show and later restore.
            data.getsqlcom("insert into 考试信息 (考试编号,科目,考试类型,得分) values ('1','计算机基础','模拟考试',90)");
            CommonClass.kemu = "计算机基础";
            Field<TabControl>(form, "tabControl1").SelectedTab = Field<TabPage>(form, "tab_jilu");
            // The handler is called by hand after selecting the tab, here and again after the
            // delete, to reload the grid.
            Click("tabControl1_SelectedIndexChanged");
            DataGridView records = Field<DataGridView>(Field<Control_jilu>(form, "control_jilu1"), "dgv");
            string backup = Path.Combine(desk, "题库.LQ");

            // The dialog is answered with 题库.LQ, so the backup lands in desk and must match
            // info.exe byte for byte.
            Assert.Contains("数据库备份成功！", Answering(() => Click("ts_beifeng_Click"), "题库.LQ"));
            Assert.Equal(File.ReadAllBytes(db), File.ReadAllBytes(backup));

            data.getsqlcom("delete from 考试信息");
            // With the record deleted and the page reloaded, the grid is empty, so a row seen
            // later can only come from the restore.
            Click("tabControl1_SelectedIndexChanged");
            Assert.Empty(((System.Data.DataTable)records.DataSource).Rows);

            Assert.Contains("还原成功！", Answering(() => Click("ts_huanyuan_Click"), "题库.LQ"));
            Assert.Equal(File.ReadAllBytes(backup), File.ReadAllBytes(db));
            // Restore reloads the page itself: the grid shows the row again without another
            // handler call.
            Assert.Single(((System.Data.DataTable)records.DataSource).Rows);

            // A backup that cannot be written says so.
            Assert.Contains("数据库备份失败！", Answering(() => Click("ts_beifeng_Click"), "none/题库.LQ"));
        }
    }
}
