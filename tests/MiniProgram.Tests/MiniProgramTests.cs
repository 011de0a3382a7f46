/*
 * Checks two things: how MiniProgramPracticeQuestionBuilder turns a question-bank DataRow into an
 * upload payload, and a full upload through MiniProgramPracticeEntry against MiniProgramServer.exe
 * run under mono on a free local port. The builder tests feed rows made by Row and compare type,
 * parsed answer, option keys and refusal messages. The upload test points config.ini and the OLE
 * DB connection at a temp folder, inserts four 语文 questions, then runs two uploads on an STA
 * thread where a WinForms timer answers each modal dialog. The server's console output, shared
 * under a lock, tells when it is listening and which SMS code it sent.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using DataClass;
using MyProject;
using Xunit;
using Timer = System.Windows.Forms.Timer;

namespace MiniProgram.Tests
{
    public class MiniProgramTests
    {
        /// <summary>
        /// Used to read the private control fields of the login form and the msgbox_text field of
        /// message windows.
        /// </summary>
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

        /// <summary>
        /// The first seven columns take fixed values and the options fill 选项1 onward in order;
        /// options not passed stay DBNull, while one passed as "" is an empty string.
        /// </summary>
        private static DataRow Row(string type, string answer, params string[] options)
        {
            var table = new DataTable();
            foreach (string column in new[] { "id", "序号", "科目", "题型", "题目", "答案", "解析", "选项1", "选项2", "选项3", "选项4", "选项5", "选项6" })
                table.Columns.Add(column);
            DataRow row = table.Rows.Add("7", "1", "语文", type, "题干", answer, "解析");
            for (int i = 0; i < options.Length; i++)
                row["选项" + (i + 1)] = options[i];
            return row;
        }

        /// <summary>
        /// The cases show the answer parsing: "答案：(B)" gives B, an option's text ("上海") gives its
        /// key, lower-case and full-width letters with 、 and ； separators are accepted, and E,
        /// which has no option, is dropped from "ACE". Blanks split on |, ; and ；, and the short
        /// answer loses its 【】 brackets.
        /// </summary>
        [Theory]
        [InlineData("单选题", "答案：(B)", "single", "B")]
        [InlineData("选择题", "上海", "single", "B")]
        [InlineData("多选题", "a、c；Ｄ", "multiple", "A,C,D")]
        [InlineData("多选题", "ACE", "multiple", "A,C")]
        [InlineData("判断题", "对", "judge", "true")]
        [InlineData("判断题", "错误", "judge", "false")]
        [InlineData("填空题", "北京|上海;广州", "blank", "北京,上海,广州")]
        [InlineData("简答题", "【答案：随意】", "blank", "答案：随意")]
        public void Builder_maps_types_and_parses_answers(string type, string answer, string expectedType, string expectedAnswer)
        {
            // 选项3 is empty, so 选项4 becomes key C and the keys stay contiguous.
            DataRow row = Row(type, answer, "北京", "上海", "", "广州", "重庆");
            // The image URL ends up in the stem as an img tag.
            MiniProgramQuestionPayload question = new MiniProgramPracticeQuestionBuilder().BuildQuestion(row, "http://img/1.png");

            Assert.Equal(expectedType, question.Type);
            Assert.Equal(expectedAnswer, string.Join(",", question.Answer));
            // The chapter title is the row's question type text.
            Assert.Equal(type, question.ChapterTitle);
            Assert.Contains("<img src=\"http://img/1.png\" />", question.Stem);
            if (expectedType == "single" || expectedType == "multiple")
                Assert.Equal("A:北京 B:上海 C:广州 D:重庆", string.Join(" ", question.Options.Select(o => o.Key + ":" + o.Text)));
            else
                Assert.Null(question.Options);
        }

        [Theory]
        [InlineData("单选题", "AB", "不是唯一选项")]
        [InlineData("多选题", "XYZ", "答案不在选项范围内")]
        [InlineData("判断题", "也许", "判断题答案必须是正确或错误")]
        [InlineData("填空题", "", "答案为空")]
        public void Builder_refuses_answers_it_cannot_upload(string type, string answer, string message)
        {
            // Only two options exist here, so "XYZ" matches none and "AB" is not a single choice;
            // each message names the type after "题型：".
            var ex = Assert.Throws<InvalidOperationException>(() => new MiniProgramPracticeQuestionBuilder().BuildQuestion(Row(type, answer, "北京", "上海"), ""));
            Assert.Contains("题型：" + type, ex.Message);
            Assert.Contains(message, ex.Message);
        }

        /// <summary>
        /// Uploads 语文 twice through MiniProgramPracticeEntry against the stand-in server, answering the dialogs
        /// as a user would: captcha, the SMS code the server prints (a wrong one first), then the result windows.
        /// </summary>
        [Fact]
        public void Upload_logs_in_creates_then_replaces_the_bank()
        {
            string dir = Path.Combine(Path.GetTempPath(), "miniprogram-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            // Listening on port 0 lets the system pick a free port; the listener is stopped again
            // so the server can bind that port.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            // CodeBase is a URI, so it goes through Uri.LocalPath to give the test binaries'
            // folder, where the server program sits.
            string bin = Path.GetDirectoryName(new Uri(typeof(MiniProgramTests).Assembly.CodeBase).LocalPath);
            // The server gets the port and its state folder, dir/server, where the images and
            // state.json checked below are written.
            var server = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(bin, "MiniProgramServer.exe") + "\" " + port + " \"" + dir + "/server\"")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            });
            var serverLines = new List<string>();
            // Output events arrive on other threads, so the list is locked; the null that ends a
            // stream is stored as "".
            DataReceivedEventHandler read = (s, e) => { lock (serverLines) serverLines.Add(e.Data ?? ""); };
            server.OutputDataReceived += read;
            server.ErrorDataReceived += read;
            server.BeginOutputReadLine();
            server.BeginErrorReadLine();
            try
            {
                // Removing config.ini leaves no category id from an earlier run, so the first
                // upload has to create the cloud bank.
                File.Delete(Application.StartupPath + "/config.ini");
                Class_Function.WriteIni("小程序刷题", "ApiBaseUrl", "http://127.0.0.1:" + port);
                MyModule.M_str_sqlcon = "provider=microsoft.jet.oledb.4.0; Data Source=" + dir + "/info.exe";
                AddQuestions();
                // Waits up to 20 seconds for the server to print "listening", and shows its output
                // if it never does.
                Assert.True(SpinWait.SpinUntil(() => { lock (serverLines) return serverLines.Any(l => l.Contains("listening")); }, 20000), "the stand-in did not start: " + string.Join("\n", serverLines));

                List<string> seen = RunUploads(serverLines);

                string first = seen.First(s => s.StartsWith("上传结果"));
                Assert.Contains("登录失败:短信验证码错误或已过期。", seen);
                // The first result reports four new questions; the second finds the same four
                // unchanged and skips them all.
                Assert.Contains("已新建云端题库：语文（ID：c1）|题目 4　新增 4　更新 0　跳过 0　删除 0　错误 0", first);
                Assert.Contains("pages/practice/index?categoryId=c1", first);
                Assert.Contains("已替换云端题库：语文（ID：c1）|题目 4　新增 0　更新 0　跳过 4", seen.Last());
                // The created category's id is remembered in the ini under a key per subject.
                Assert.Equal("c1", Class_Function.ReadIniStr("小程序刷题", "CloudCategoryId_语文"));
                // Only the first question has a picture, so exactly one image is stored, and the
                // saved stem links to it through the server's question-images URL; the quote is
                // backslash-escaped because state.json is JSON.
                string image = Directory.GetFiles(dir + "/server/images").Single();
                Assert.Contains("<img src=\\\"http://127.0.0.1:" + port + "/api/open/question-images/" + Path.GetFileName(image), File.ReadAllText(dir + "/server/state.json"));
            }
            finally
            {
                // The server is stopped and the temp folder removed even when an assertion fails.
                if (!server.HasExited)
                    server.Kill();
                server.WaitForExit();
                Directory.Delete(dir, true);
            }
        }

        private static void AddQuestions()
        {
            byte[] png;
            using (var bitmap = new Bitmap(20, 20))
            using (var stream = new MemoryStream())
            {
                bitmap.Save(stream, ImageFormat.Png);
                png = stream.ToArray();
            }
            using (var connection = new OleDbConnection(MyModule.M_str_sqlcon))
            {
                connection.Open();
                // Each row gives 题型, 题目, 答案, 选项1 to 选项4 and 照片, only the first with an image; 选项
                // cells left "" are empty options.
                var rows = new[]
                {
                    new object[] { "单选题", "中国的首都是？", "A", "北京", "上海", "", "", png },
                    new object[] { "多选题", "下列属于直辖市的是？", "A、B、D", "北京", "上海", "广州", "重庆", DBNull.Value },
                    new object[] { "判断题", "长江是中国最长的河流。", "正确", "", "", "", "", DBNull.Value },
                    new object[] { "填空题", "首都是____，最大的城市是____。", "北京|上海", "", "", "", "", DBNull.Value }
                };
                for (int i = 0; i < rows.Length; i++)
                {
                    var command = new OleDbCommand("insert into 题库 (序号, 组别, 科目, 题型, 题目, 答案, 选项1, 选项2, 选项3, 选项4, 照片) values (?, '', '语文', ?, ?, ?, ?, ?, ?, ?, ?)", connection);
                    // OLE DB binds "?" placeholders by position, so the sequence number i + 1 must
                    // be added before the row's values.
                    command.Parameters.AddWithValue("?", i + 1);
                    foreach (object value in rows[i])
                        command.Parameters.AddWithValue("?", value);
                    command.ExecuteNonQuery();
                }
            }
        }

        /// <summary>Runs two uploads on a UI thread, answering each window; returns "title:texts" of the message and result windows.</summary>
        private static List<string> RunUploads(List<string> serverLines)
        {
            var seen = new List<string>();
            Exception failure = null;
            var thread = new Thread(() =>
            {
                var owner = new Form { Text = "owner" };
                // The first login dialog enters a phone number and asks for a code; later ticks
                // wait until the server prints a six-digit code, and the first attempt gets a
                // wrong one.
                bool smsSent = false, wrongTried = false;
                var handled = new HashSet<Form>();
                var timer = new Timer { Interval = 100 };
                timer.Tick += (s, e) =>
                {
                    // Picks the newest visible modal form not yet answered; marking forms as
                    // handled keeps a closing dialog from being answered twice.
                    Form top = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !handled.Contains(f));
                    if (top is MiniProgramPracticeLoginForm)
                    {
                        string[] lines;
                        lock (serverLines)
                            lines = serverLines.ToArray();
                        // The last printed code wins, so a later login uses the newest code.
                        string code = lines.Select(l => Regex.Match(l, @"验证码为 (\d{6})")).Where(m => m.Success).Select(m => m.Groups[1].Value).LastOrDefault();
                        if (!smsSent)
                        {
                            smsSent = true;
                            ((TextBox)top.GetType().GetField("txtPhone", Any).GetValue(top)).Text = "13800138000";
                            ((Button)top.GetType().GetField("btnSendCode", Any).GetValue(top)).PerformClick();
                        }
                        else if (code != null)
                        {
                            ((TextBox)top.GetType().GetField("txtSmsCode", Any).GetValue(top)).Text = wrongTried ? code : (code == "000000" ? "111111" : "000000");
                            wrongTried = true;
                            handled.Add(top);
                            ((Button)top.GetType().GetField("btnOk", Any).GetValue(top)).PerformClick();
                        }
                    }
                    else if (top is MiniProgramPracticeCaptchaForm)
                    {
                        handled.Add(top);
                        // Copies the text shown by the dialog's second label into its only text
                        // box, then confirms.
                        top.Controls.OfType<TextBox>().Single().Text = top.Controls.OfType<Label>().ElementAt(1).Text;
                        top.Controls.OfType<Button>().First(b => b.Text == "确认").PerformClick();
                    }
                    else if (top != null)
                    {
                        handled.Add(top);
                        FieldInfo message = top.GetType().GetField("msgbox_text", Any);
                        // Entries read "title:text"; windows without msgbox_text list all their
                        // control texts joined by "|", which is why the result assertions contain
                        // "|题目 4".
                        seen.Add(top.Text + ":" + (message != null ? message.GetValue(top) : string.Join("|", top.Controls.Cast<Control>().Select(c => c.Text))));
                        // Setting DialogResult closes the modal window and returns control to the
                        // upload code.
                        top.DialogResult = DialogResult.OK;
                    }
                };
                // The uploads start once the owner window is shown, so their dialogs run modally
                // inside Application.Run; an exception is kept and rethrown on the test thread,
                // and closing the owner ends the loop.
                owner.Shown += async (s, e) =>
                {
                    try
                    {
                        await MiniProgramPracticeEntry.UploadCurrentSubjectAsync(owner, "语文");
                        await MiniProgramPracticeEntry.UploadCurrentSubjectAsync(owner, "语文");
                    }
                    catch (Exception ex)
                    {
                        failure = ex;
                    }
                    owner.Close();
                };
                timer.Start();
                Application.Run(owner);
                timer.Dispose();
            });
            // WinForms windows need a single-threaded apartment; the test waits at most 60 seconds
            // for the thread to end.
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            Assert.True(thread.Join(60000), "the upload did not finish: " + string.Join("\n", seen));
            if (failure != null)
                throw failure;
            return seen;
        }
    }
}
