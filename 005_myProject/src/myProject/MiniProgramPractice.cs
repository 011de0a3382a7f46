/*
 * Lets a user push one subject's questions from the local 题库 table to a remote exam service, along
 * with the dialogs, settings and JSON shapes this needs. MiniProgramPracticeEntry is the entry
 * point: it shows a wait cursor, runs MiniProgramPracticeUploader for the trimmed subject, and
 * opens a result dialog only when that call returns non-null. Settings live in one INI section,
 * read and written by MiniProgramPracticeConfig: the API base address, the account, the token with
 * its expiry, and a category id per subject. The login dialog chains an image captcha, an SMS
 * request and a 60-second resend countdown before it accepts a phone number and a 6-digit code.
 * MiniProgramPracticeQuestionBuilder turns each database row into a MiniProgramQuestionPayload,
 * and throws with a label that names the row when its type, options or answer cannot be mapped.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Forms;
using DataClass;
using Newtonsoft.Json;

namespace MyProject
{
    /// <summary>
    /// Modal dialog that shows the captcha text as a large label and collects what the user types;
    /// the caller reads CaptchaValue only after ShowDialog returns OK.
    /// </summary>
    internal class MiniProgramPracticeCaptchaForm : Form
    {
        private readonly TextBox txtCaptcha;

        /// <summary>
        /// Trimmed, so leading or trailing spaces typed by the user are never returned; the text
        /// box itself caps input at 8 characters.
        /// </summary>
        public string CaptchaValue => txtCaptcha.Text.Trim();

        public MiniProgramPracticeCaptchaForm(string captchaText)
        {
            Text = "图形验证码";
            StartPosition = FormStartPosition.CenterParent;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(300, 160);
            Font = new Font("微软雅黑", 9F);

            var lblTip = new Label
            {
                Text = "发送短信前，请先输入下方图形验证码：",
                Location = new Point(20, 18),
                Size = new Size(260, 24),
                TextAlign = ContentAlignment.MiddleLeft
            };

            var lblCaptcha = new Label
            {
                Text = captchaText,
                Location = new Point(20, 50),
                Size = new Size(120, 38),
                BackColor = Color.FromArgb(245, 247, 250),
                BorderStyle = BorderStyle.FixedSingle,
                Font = new Font("Consolas", 18F, FontStyle.Bold),
                TextAlign = ContentAlignment.MiddleCenter
            };

            txtCaptcha = new TextBox
            {
                Location = new Point(155, 57),
                Size = new Size(120, 25),
                MaxLength = 8
            };

            var btnOk = new Button
            {
                Text = "确认",
                DialogResult = DialogResult.OK,
                Location = new Point(125, 110),
                Size = new Size(70, 30)
            };
            // The OK button closes the dialog through its DialogResult and also runs this handler,
            // which can veto the close.
            btnOk.Click += btnOk_Click;

            var btnCancel = new Button
            {
                Text = "取消",
                DialogResult = DialogResult.Cancel,
                Location = new Point(205, 110),
                Size = new Size(70, 30)
            };

            Controls.Add(lblTip);
            Controls.Add(lblCaptcha);
            Controls.Add(txtCaptcha);
            Controls.Add(btnOk);
            Controls.Add(btnCancel);

            // Enter triggers the OK button and its validation, and Esc closes the dialog with
            // Cancel.
            AcceptButton = btnOk;
            CancelButton = btnCancel;
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrWhiteSpace(CaptchaValue))
            {
                MessageBox.Show("请输入图形验证码。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // Resetting DialogResult to None cancels the close that the button's OK result
                // would otherwise cause, so the dialog stays open for another try.
                DialogResult = DialogResult.None;
            }
        }
    }

    /// <summary>
    /// Reads and writes the practice settings as strings in one INI section; an instance is a
    /// snapshot, so changes reach the file only when Save is called.
    /// </summary>
    internal class MiniProgramPracticeConfig
    {
        private const string SectionName = "小程序刷题";
        private const string CategoryIdPrefix = "CloudCategoryId_";
        /// <summary>
        /// Used whenever the saved address is empty; NormalizeApiBaseUrl leaves it unchanged
        /// because it already ends in /api.
        /// </summary>
        public const string DefaultApiBaseUrl = "https://exam.renrifen.example/api";

        public string ApiBaseUrl { get; set; }
        public string Account { get; set; }
        public string Token { get; set; }
        public DateTime TokenExpiresAt { get; set; }

        /// <summary>
        /// A token counts as usable only if it expires more than five minutes from now. At 10:00, a
        /// token expiring at 10:04 is invalid and one expiring at 10:06 is valid.
        /// </summary>
        public bool HasValidToken => !string.IsNullOrWhiteSpace(Token) && TokenExpiresAt > DateTime.Now.AddMinutes(5);

        public static MiniProgramPracticeConfig Load()
        {
            // If the stored value is missing or cannot be parsed, TryParse leaves
            // DateTime.MinValue here, which makes HasValidToken false.
            DateTime expiresAt;
            DateTime.TryParse(Class_Function.ReadIniStr(SectionName, "TokenExpiresAt"), out expiresAt);

            return new MiniProgramPracticeConfig
            {
                ApiBaseUrl = NormalizeApiBaseUrl(Class_Function.ReadIniStr(SectionName, "ApiBaseUrl", DefaultApiBaseUrl)),
                Account = Class_Function.ReadIniStr(SectionName, "Account"),
                Token = Class_Function.ReadIniStr(SectionName, "Token"),
                TokenExpiresAt = expiresAt
            };
        }

        public void Save()
        {
            // The base address is normalized again on save, so a value set by hand still ends in
            // /api when written.
            Class_Function.WriteIni(SectionName, "ApiBaseUrl", NormalizeApiBaseUrl(ApiBaseUrl));
            Class_Function.WriteIni(SectionName, "Account", Account ?? "");
            Class_Function.WriteIni(SectionName, "Token", Token ?? "");
            // Written in a fixed year-month-day format that Load reads back with
            // DateTime.TryParse; seconds are kept but fractions of a second are dropped.
            Class_Function.WriteIni(SectionName, "TokenExpiresAt", TokenExpiresAt.ToString("yyyy-MM-dd HH:mm:ss"));
        }

        /// <summary>
        /// Category ids are stored per subject under a key built from the subject name; an unknown
        /// subject yields whatever ReadIniStr returns for a missing key.
        /// </summary>
        public static string GetCloudCategoryId(string subject)
        {
            return Class_Function.ReadIniStr(SectionName, BuildCategoryIdKey(subject));
        }

        public static void SetCloudCategoryId(string subject, string categoryId)
        {
            Class_Function.WriteIni(SectionName, BuildCategoryIdKey(subject), categoryId ?? "");
        }

        /// <summary>
        /// Trims the value, falls back to the default address when it is empty, strips trailing
        /// slashes, then appends /api unless the address already ends with it in any letter case.
        /// For example, "host/" becomes "host/api", "host/API//" becomes "host/API", and
        /// "host/api/v1" becomes "host/api/v1/api".
        /// </summary>
        public static string NormalizeApiBaseUrl(string value)
        {
            string url = (value ?? "").Trim();
            if (string.IsNullOrEmpty(url))
            {
                url = DefaultApiBaseUrl;
            }

            url = url.TrimEnd('/');
            if (!url.EndsWith("/api", StringComparison.OrdinalIgnoreCase))
            {
                url += "/api";
            }

            return url;
        }

        private static string BuildCategoryIdKey(string subject)
        {
            // Each run of characters that are not word characters, CJK ideographs or hyphens
            // becomes one underscore, and underscores at the ends are trimmed; e.g. "高等 数学(上)"
            // becomes "高等_数学_上".
            string text = Regex.Replace((subject ?? "").Trim(), @"[^\w\u4e00-\u9fa5-]+", "_").Trim('_');
            // A subject made only of punctuation or blanks collapses to an empty string, so every
            // such subject shares the "default" key.
            if (string.IsNullOrWhiteSpace(text))
            {
                text = "default";
            }

            return CategoryIdPrefix + text;
        }
    }

    public static class MiniProgramPracticeEntry
    {
        /// <summary>
        /// Rejects a blank subject before touching the cursor. It then keeps the wait cursor on for
        /// the whole upload and restores both cursor settings in finally, even when the upload
        /// throws. Exceptions are not caught here and propagate to the awaiting caller.
        /// </summary>
        public static async System.Threading.Tasks.Task UploadCurrentSubjectAsync(IWin32Window owner, string subject)
        {
            if (string.IsNullOrWhiteSpace(subject))
            {
                MessageBox.Show("请先选择科目。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            // Owners that are not Forms still get Cursor.Current changed, but their UseWaitCursor
            // flag is neither set nor restored.
            Form ownerForm = owner as Form;
            bool oldUseWaitCursor = ownerForm != null && ownerForm.UseWaitCursor;
            Cursor oldCursor = Cursor.Current;
            try
            {
                if (ownerForm != null)
                {
                    ownerForm.UseWaitCursor = true;
                }
                Cursor.Current = Cursors.WaitCursor;

                var uploader = new MiniProgramPracticeUploader();
                var result = await uploader.UploadAsync(owner, subject.Trim());
                // A null result ends the call quietly with no dialog; only a non-null result is
                // shown.
                if (result == null)
                {
                    return;
                }

                using (var frm = new MiniProgramPracticeResultForm(result))
                {
                    frm.ShowDialog(owner);
                }
            }
            finally
            {
                Cursor.Current = oldCursor;
                if (ownerForm != null)
                {
                    ownerForm.UseWaitCursor = oldUseWaitCursor;
                }
            }
        }
    }

    /// <summary>
    /// Login dialog: the user asks for an SMS code, guarded by an image captcha from the service,
    /// then submits the phone number and code; the caller reads Phone and SmsCode after an OK
    /// result.
    /// </summary>
    internal class MiniProgramPracticeLoginForm : Form
    {
        private readonly TextBox txtPhone;
        private readonly TextBox txtSmsCode;
        private readonly Button btnSendCode;
        private readonly Button btnOk;
        /// <summary>
        /// Ticks once a second while the resend countdown runs; it is stopped when the count
        /// reaches zero or the form closes.
        /// </summary>
        private readonly Timer countdownTimer;
        /// <summary>
        /// Seconds left before the send button is enabled again; only meaningful while
        /// countdownTimer is running.
        /// </summary>
        private int countdownSeconds;

        /// <summary>
        /// The configured address (config.ini [小程序刷题] ApiBaseUrl) used for the login requests made here.
        /// </summary>
        public string ApiBaseUrl { get; }
        public string Phone => txtPhone.Text.Trim();
        public string SmsCode => txtSmsCode.Text.Trim();

        public MiniProgramPracticeLoginForm(MiniProgramPracticeConfig config)
        {
            Text = "登录刷题系统";
            StartPosition = FormStartPosition.CenterParent;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(420, 175);
            Font = new Font("微软雅黑", 9F);
            ApiBaseUrl = config.ApiBaseUrl;

            var lblPhone = CreateLabel("手机号：", 20, 25);
            txtPhone = CreateTextBox(100, 22, 170);
            // Prefills the phone box with the saved account, so a returning user only needs a new
            // code.
            txtPhone.Text = config.Account ?? "";
            btnSendCode = new Button { Text = "获取验证码", Location = new Point(285, 20), Size = new Size(100, 30) };
            btnSendCode.Click += btnSendCode_Click;
            var lblCode = CreateLabel("验证码：", 20, 70);
            txtSmsCode = CreateTextBox(100, 67, 170);
            btnOk = new Button { Text = "登录并上传", DialogResult = DialogResult.OK, Location = new Point(210, 120), Size = new Size(95, 30) };
            btnOk.Click += btnOk_Click;
            var btnCancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(315, 120), Size = new Size(70, 30) };
            countdownTimer = new Timer { Interval = 1000 };
            countdownTimer.Tick += countdownTimer_Tick;

            Controls.Add(lblPhone);
            Controls.Add(txtPhone);
            Controls.Add(btnSendCode);
            Controls.Add(lblCode);
            Controls.Add(txtSmsCode);
            Controls.Add(btnOk);
            Controls.Add(btnCancel);

            AcceptButton = btnOk;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// The handler is async void because it handles an event, so every failure must be caught
        /// inside; the catch below restores the button and reports the message. The button stays
        /// disabled during the awaits, which blocks a second request while one is in flight.
        /// </summary>
        private async void btnSendCode_Click(object sender, EventArgs e)
        {
            if (!ValidatePhone())
            {
                return;
            }

            btnSendCode.Enabled = false;
            btnSendCode.Text = "发送中...";
            try
            {
                // One client serves both the captcha request and the SMS request, and it is
                // disposed once the SMS call finishes or throws.
                using (var client = new MiniProgramPracticeApiClient(ApiBaseUrl))
                {
                    var captcha = await client.CreateCaptchaAsync();
                    // A captcha without an id or text cannot be answered, so it becomes an
                    // exception that flows into the catch below and is shown to the user.
                    if (string.IsNullOrWhiteSpace(captcha.CaptchaId) || string.IsNullOrWhiteSpace(captcha.CaptchaText))
                    {
                        throw new InvalidOperationException("获取图形验证码失败，请稍后再试。");
                    }

                    using (var captchaForm = new MiniProgramPracticeCaptchaForm(captcha.CaptchaText))
                    {
                        // Cancelling the captcha is not an error: the button is restored and no
                        // message is shown.
                        if (captchaForm.ShowDialog(this) != DialogResult.OK)
                        {
                            btnSendCode.Text = "获取验证码";
                            btnSendCode.Enabled = true;
                            return;
                        }

                        // The SMS request carries the captcha id together with the user's answer,
                        // so the service can match them.
                        await client.SendLoginSmsCodeAsync(Phone, captcha.CaptchaId, captchaForm.CaptchaValue);
                    }
                }
                MessageBox.Show("验证码已发送，请注意查收。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // Reached only when the SMS call returned without throwing; the countdown keeps
                // the send button disabled for 60 seconds.
                StartCountdown(60);
            }
            catch (Exception ex)
            {
                btnSendCode.Text = "获取验证码";
                btnSendCode.Enabled = true;
                MessageBox.Show(ex.Message, "发送失败", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// As in the captcha dialog, setting DialogResult to None keeps the form open when either
        /// check fails, so the caller sees OK only with a well-formed phone number and code.
        /// </summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            if (!ValidatePhone())
            {
                DialogResult = DialogResult.None;
                return;
            }

            if (!IsValidSmsCode(SmsCode))
            {
                MessageBox.Show("请填写 6 位短信验证码。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                DialogResult = DialogResult.None;
            }
        }

        private bool ValidatePhone()
        {
            if (IsValidPhone(Phone))
            {
                return true;
            }

            MessageBox.Show("请填写正确的 11 位手机号。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
        }

        /// <summary>
        /// The button shows the full count at once, and the first tick comes one second later. For
        /// example, StartCountdown(60) shows "60秒后重发", and the 60th tick brings the count to 0 and
        /// enables the button again.
        /// </summary>
        private void StartCountdown(int seconds)
        {
            countdownSeconds = seconds;
            UpdateCountdownButton();
            countdownTimer.Start();
        }

        private void countdownTimer_Tick(object sender, EventArgs e)
        {
            countdownSeconds--;
            if (countdownSeconds <= 0)
            {
                countdownTimer.Stop();
                btnSendCode.Text = "获取验证码";
                btnSendCode.Enabled = true;
                return;
            }

            UpdateCountdownButton();
        }

        private void UpdateCountdownButton()
        {
            btnSendCode.Text = countdownSeconds + "秒后重发";
            btnSendCode.Enabled = false;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // Stops the timer so no tick can touch the button after the form has closed.
            countdownTimer.Stop();
            base.OnFormClosed(e);
        }

        /// <summary>
        /// Accepts exactly 11 characters, starting with ASCII '1', all of them digits; char.IsDigit
        /// also counts other Unicode decimal digits, so the rest of the number is not limited to
        /// ASCII.
        /// </summary>
        private static bool IsValidPhone(string value)
        {
            return !string.IsNullOrWhiteSpace(value)
                && value.Length == 11
                && value[0] == '1'
                && value.All(char.IsDigit);
        }

        /// <summary>
        /// Exactly six digits, checked the same way as the phone number.
        /// </summary>
        private static bool IsValidSmsCode(string value)
        {
            return !string.IsNullOrWhiteSpace(value)
                && value.Length == 6
                && value.All(char.IsDigit);
        }

        private static Label CreateLabel(string text, int x, int y)
        {
            return new Label
            {
                Text = text,
                Location = new Point(x, y),
                Size = new Size(80, 24),
                TextAlign = ContentAlignment.MiddleRight
            };
        }

        private static TextBox CreateTextBox(int x, int y, int width)
        {
            return new TextBox
            {
                Location = new Point(x, y),
                Size = new Size(width, 25)
            };
        }
    }

    /// <summary>
    /// JSON body for a question bank; JsonProperty fixes the property names, so the C# names can
    /// change without altering the wire format.
    /// </summary>
    internal class MiniProgramQuestionBankPayload
    {
        [JsonProperty("bankName")]
        public string BankName { get; set; }

        [JsonProperty("description")]
        public string Description { get; set; }

        [JsonProperty("appKey")]
        public string AppKey { get; set; }

        [JsonProperty("questions")]
        public List<MiniProgramQuestionPayload> Questions { get; set; }
    }

    internal class MiniProgramQuestionPayload
    {
        [JsonProperty("type")]
        public string Type { get; set; }

        [JsonProperty("stem")]
        public string Stem { get; set; }

        /// <summary>
        /// Null options are left out of the JSON entirely, which is how judge and blank questions
        /// are sent; other null properties are written as JSON null.
        /// </summary>
        [JsonProperty("options", NullValueHandling = NullValueHandling.Ignore)]
        public List<MiniProgramQuestionOptionPayload> Options { get; set; }

        /// <summary>
        /// Holds option keys such as "A" for choice questions, a single "true" or "false" for judge
        /// questions, and the accepted answer texts for blank questions.
        /// </summary>
        [JsonProperty("answer")]
        public List<string> Answer { get; set; }

        [JsonProperty("analysis")]
        public string Analysis { get; set; }

        [JsonProperty("score")]
        public decimal Score { get; set; }

        [JsonProperty("difficulty")]
        public int Difficulty { get; set; }

        [JsonProperty("chapterId")]
        public string ChapterId { get; set; }

        [JsonProperty("chapterTitle")]
        public string ChapterTitle { get; set; }
    }

    internal class MiniProgramQuestionOptionPayload
    {
        [JsonProperty("key")]
        public string Key { get; set; }

        [JsonProperty("text")]
        public string Text { get; set; }
    }

    /// <summary>
    /// Reads the questions for one subject from the local database and converts each row into the
    /// upload shape. A row whose choice, judge or blank answer cannot be mapped throws an
    /// InvalidOperationException whose message starts with a label naming the row.
    /// </summary>
    internal class MiniProgramPracticeQuestionBuilder
    {
        private readonly MyModule db = new MyModule();

        public DataTable LoadQuestionsBySubject(string subject)
        {
            // Single quotes in the subject are doubled because the value is concatenated into the
            // SQL text.
            string escapedSubject = EscapeSqlLiteral(subject);
            // The ORDER BY sorts single choice, multiple choice, judge, fill-in and then any other
            // type, and within a type by 序号 and then id.
            string sql = @"
                select id, 序号, 科目, 题型, 题目, 答案, 解析, 选项1, 选项2, 选项3, 选项4, 选项5, 选项6, 照片
                from 题库
                where 科目='" + escapedSubject + @"'
                order by IIf(题型='单选题',1,IIf(题型='多选题',2,IIf(题型='判断题',3,IIf(题型='填空题',4,5)))), 序号, id";

            // If the ordered query fails for any reason, a plain query by subject, ordered only by
            // id, is tried instead; an error there propagates.
            try
            {
                return db.getDataTable(sql);
            }
            catch
            {
                return db.getDataTable("select * from 题库 where 科目='" + escapedSubject + "' order by id");
            }
        }

        public MiniProgramQuestionPayload BuildQuestion(DataRow row, string imageUrl)
        {
            string id = GetString(row, "id");
            string typeName = GetString(row, "题型").Trim();
            string stem = GetString(row, "题目").Trim();
            string answer = GetString(row, "答案").Trim();
            string analysis = GetString(row, "解析").Trim();
            // The label is built from the stem before the image tag is appended, so error messages
            // preview only the question text.
            string questionLabel = BuildQuestionLabel(row, id, typeName, stem);

            // The image address is HTML-encoded and added after the text as an img paragraph, so
            // the stem is sent as HTML.
            if (!string.IsNullOrWhiteSpace(imageUrl))
            {
                stem = stem + Environment.NewLine + "<p><img src=\"" + HtmlEncode(imageUrl) + "\" /></p>";
            }

            // Reachable only with an empty stem and no image; a placeholder with the row id keeps
            // the stem non-empty.
            if (string.IsNullOrWhiteSpace(stem))
            {
                stem = "题目 " + id;
            }

            var payload = new MiniProgramQuestionPayload
            {
                Type = ResolveQuestionType(typeName),
                Stem = stem,
                Analysis = analysis,
                Score = ResolveScore(typeName),
                Difficulty = 1,
                ChapterId = BuildChapterId(typeName),
                ChapterTitle = string.IsNullOrWhiteSpace(typeName) ? "未分类" : typeName
            };

            // A choice question must have at least one option and at least one answer key that
            // exists among them. A single-choice question must resolve to exactly one key; e.g.
            // answer "AB" on a 单选题 throws.
            if (payload.Type == "single" || payload.Type == "multiple")
            {
                payload.Options = BuildOptions(row);
                if (payload.Options.Count == 0)
                {
                    throw new InvalidOperationException(questionLabel + "：选项为空，不能上传为选择题。");
                }

                List<string> answerKeys = ParseOptionAnswers(answer, payload.Options);
                if (answerKeys.Count == 0)
                {
                    throw new InvalidOperationException(questionLabel + "：答案不在选项范围内，当前答案为“" + answer + "”。");
                }
                if (payload.Type == "single" && answerKeys.Count != 1)
                {
                    throw new InvalidOperationException(questionLabel + "：这是单选题，但答案不是唯一选项，当前答案为“" + answer + "”。");
                }
                payload.Answer = answerKeys;
            }
            else if (payload.Type == "judge")
            {
                // Judge questions always send no options and a one-element answer.
                payload.Options = null;
                payload.Answer = new List<string> { NormalizeJudgeAnswer(answer, questionLabel) };
            }
            else
            {
                payload.Options = null;
                payload.Answer = SplitBlankAnswer(answer, questionLabel);
            }

            return payload;
        }

        /// <summary>
        /// Returns null when the row, its table or the 照片 column is missing, when the value is
        /// DBNull, or when the value is not a byte array.
        /// </summary>
        public byte[] GetImageBytes(DataRow row)
        {
            if (row == null || row.Table == null || !row.Table.Columns.Contains("照片") || row["照片"] == DBNull.Value)
            {
                return null;
            }

            return row["照片"] as byte[];
        }

        /// <summary>
        /// The checks run in order, so "多选题" is multiple even though it contains "选". "单选题" and
        /// "选择题" are single, and "判断题" is judge. Anything else, such as "填空题" or "简答题", falls
        /// through to blank.
        /// </summary>
        private static string ResolveQuestionType(string typeName)
        {
            string text = (typeName ?? "").Trim();
            if (text.Contains("多"))
            {
                return "multiple";
            }
            if (text.Contains("判"))
            {
                return "judge";
            }
            if (text.Contains("单") || text.Contains("选择"))
            {
                return "single";
            }
            return "blank";
        }

        /// <summary>
        /// Keys are assigned by position among the non-empty options, not by column number. If 选项1
        /// and 选项3 are filled and 选项2 is blank, they become A and B. There are at most six options,
        /// so keys run from A to F.
        /// </summary>
        private static List<MiniProgramQuestionOptionPayload> BuildOptions(DataRow row)
        {
            var options = new List<MiniProgramQuestionOptionPayload>();
            for (int i = 1; i <= 6; i++)
            {
                string text = GetString(row, "选项" + i).Trim();
                if (string.IsNullOrWhiteSpace(text))
                {
                    continue;
                }

                options.Add(new MiniProgramQuestionOptionPayload
                {
                    Key = ((char)('A' + options.Count)).ToString(),
                    Text = text
                });
            }

            return options;
        }

        private static List<string> ParseOptionAnswers(string rawAnswer, List<MiniProgramQuestionOptionPayload> options)
        {
            // Commas of either width, enumeration commas and semicolons all become ",", and spaces
            // and line breaks are removed, so "A、C" and "A, C" both become "A,C".
            string cleaned = CleanAnswer(rawAnswer)
                .Replace("，", ",")
                .Replace("、", ",")
                .Replace("；", ",")
                .Replace(";", ",")
                .Replace(" ", "")
                .Replace("\r", "")
                .Replace("\n", "");

            var answerKeys = new List<string>();
            // A string made only of the letters A–H, in either width and either case, is read one
            // letter per key. For example, "acA" gives A then C, with the repeat dropped; the
            // order follows the answer text, not the alphabet.
            if (Regex.IsMatch(cleaned, @"^[A-Ha-hＡ-Ｈａ-ｈ]+$"))
            {
                foreach (char ch in cleaned)
                {
                    string key = NormalizeOptionKey(ch.ToString());
                    if (!string.IsNullOrWhiteSpace(key) && !answerKeys.Contains(key))
                    {
                        answerKeys.Add(key);
                    }
                }
            }
            else
            {
                // Otherwise each comma-separated item contributes its first character as a key, so
                // "A选项,C" yields A and C; items starting with other characters are ignored.
                foreach (string item in cleaned.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    string key = NormalizeOptionKey(item);
                    if (!string.IsNullOrWhiteSpace(key) && !answerKeys.Contains(key))
                    {
                        answerKeys.Add(key);
                    }
                }
            }

            // Keys with no matching option are dropped; e.g. answer "E" on a four-option question
            // leaves nothing.
            var optionKeys = new HashSet<string>((options ?? new List<MiniProgramQuestionOptionPayload>()).Select(item => item.Key));
            answerKeys = answerKeys.Where(optionKeys.Contains).ToList();
            if (answerKeys.Count > 0)
            {
                return answerKeys;
            }

            // Fallback when no letter key survives: the whole cleaned answer is compared with each
            // option's text, ignoring case. An answer "北京" matches an option whose text is "北京"
            // and returns its key. This comparison uses CleanAnswer alone, without the separator
            // and space replacements above.
            var matchedOption = (options ?? new List<MiniProgramQuestionOptionPayload>())
                .FirstOrDefault(item => string.Equals((item.Text ?? "").Trim(), CleanAnswer(rawAnswer), StringComparison.OrdinalIgnoreCase));
            if (matchedOption != null)
            {
                return new List<string> { matchedOption.Key };
            }

            return new List<string>();
        }

        private static string NormalizeJudgeAnswer(string rawAnswer, string questionLabel)
        {
            // Spaces are removed and the text is lowercased before comparison, so "True", " 正 确 "
            // and "A" are all accepted; the letters a and b read as true and false.
            string answer = CleanAnswer(rawAnswer).Replace(" ", "").ToLowerInvariant();
            if (answer == "正确" || answer == "对" || answer == "是" || answer == "true" || answer == "1" || answer == "yes" || answer == "a")
            {
                return "true";
            }
            if (answer == "错误" || answer == "错" || answer == "否" || answer == "false" || answer == "0" || answer == "no" || answer == "b")
            {
                return "false";
            }

            throw new InvalidOperationException(questionLabel + "：判断题答案必须是正确或错误，当前答案为“" + rawAnswer + "”。");
        }

        /// <summary>
        /// Splits on "|", semicolons of either width and line breaks, trimming each piece; commas
        /// are not separators. For example, "北京|上海" gives two answers. "||" has no non-empty piece,
        /// so DefaultIfEmpty keeps the whole cleaned text as the single answer.
        /// </summary>
        private static List<string> SplitBlankAnswer(string rawAnswer, string questionLabel)
        {
            string answer = CleanAnswer(rawAnswer);
            if (string.IsNullOrWhiteSpace(answer))
            {
                throw new InvalidOperationException(questionLabel + "：答案为空，不能上传。");
            }

            return answer.Split(new[] { "|", "；", ";", "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries)
                .Select(item => item.Trim())
                .Where(item => item.Length > 0)
                .DefaultIfEmpty(answer)
                .ToList();
        }

        /// <summary>
        /// Removes a leading "答案", "正确答案" or "参考答案" label with a colon of either width, then strips
        /// brackets from both ends; e.g. "答案：（B）" becomes "B". Only outer brackets are stripped,
        /// and inner ones stay.
        /// </summary>
        private static string CleanAnswer(string answer)
        {
            return Regex.Replace((answer ?? "").Trim(), @"^(答案|正确答案|参考答案)\s*[:：]\s*", "", RegexOptions.IgnoreCase)
                .Trim()
                .Trim('(', ')', '（', '）', '[', ']', '【', '】');
        }

        /// <summary>
        /// Looks only at the first non-space character and maps a–h, A–H and their full-width forms
        /// to an ASCII capital; anything else gives "", which callers skip.
        /// </summary>
        private static string NormalizeOptionKey(string value)
        {
            if (string.IsNullOrWhiteSpace(value))
            {
                return "";
            }

            char ch = value.Trim()[0];
            if (ch >= 'a' && ch <= 'h')
            {
                return ((char)(ch - 'a' + 'A')).ToString();
            }
            if (ch >= 'A' && ch <= 'H')
            {
                return ch.ToString();
            }
            if (ch >= 'ａ' && ch <= 'ｈ')
            {
                return ((char)(ch - 'ａ' + 'A')).ToString();
            }
            if (ch >= 'Ａ' && ch <= 'Ｈ')
            {
                return ((char)(ch - 'Ａ' + 'A')).ToString();
            }
            return "";
        }

        /// <summary>
        /// Uses the configured score for the resolved type when it is positive, and otherwise a
        /// fixed default: 3 for multiple, 1 for judge and blank, 2 for single.
        /// </summary>
        private static decimal ResolveScore(string typeName)
        {
            string type = ResolveQuestionType(typeName);
            if (type == "multiple")
            {
                return CommonClass.feng_duoxuan > 0 ? (decimal)CommonClass.feng_duoxuan : 3M;
            }
            if (type == "judge")
            {
                return CommonClass.feng_panduan > 0 ? (decimal)CommonClass.feng_panduan : 1M;
            }
            if (type == "blank")
            {
                return CommonClass.feng_tiankong > 0 ? (decimal)CommonClass.feng_tiankong : 1M;
            }
            return CommonClass.feng_danxuan > 0 ? (decimal)CommonClass.feng_danxuan : 2M;
        }

        /// <summary>
        /// Uses the same character rule as the category key; a missing type becomes "未分类", while a
        /// type made only of punctuation collapses to an empty id.
        /// </summary>
        private static string BuildChapterId(string typeName)
        {
            return Regex.Replace(string.IsNullOrWhiteSpace(typeName) ? "未分类" : typeName, @"[^\w\u4e00-\u9fa5-]+", "_").Trim('_');
        }

        /// <summary>
        /// Missing columns and DBNull both read as "", so callers can Trim without null checks.
        /// </summary>
        private static string GetString(DataRow row, string columnName)
        {
            if (row == null || row.Table == null || !row.Table.Columns.Contains(columnName) || row[columnName] == DBNull.Value)
            {
                return "";
            }

            return Convert.ToString(row[columnName]) ?? "";
        }

        /// <summary>
        /// Builds "科目：…，题型：…，序号：…，ID：…，题目：…" for error messages. Blank parts are skipped, and the
        /// label always ends with a stem preview or "（空）".
        /// </summary>
        private static string BuildQuestionLabel(DataRow row, string id, string typeName, string stem)
        {
            var parts = new List<string>();
            string subject = GetString(row, "科目").Trim();
            string number = GetString(row, "序号").Trim();
            if (!string.IsNullOrWhiteSpace(subject))
            {
                parts.Add("科目：" + subject);
            }
            if (!string.IsNullOrWhiteSpace(typeName))
            {
                parts.Add("题型：" + typeName);
            }
            if (!string.IsNullOrWhiteSpace(number))
            {
                parts.Add("序号：" + number);
            }
            if (!string.IsNullOrWhiteSpace(id))
            {
                parts.Add("ID：" + id);
            }

            string preview = BuildPreview(stem, 80);
            parts.Add("题目：" + (string.IsNullOrWhiteSpace(preview) ? "（空）" : preview));
            return string.Join("，", parts.ToArray());
        }

        /// <summary>
        /// Collapses whitespace runs to single spaces, then cuts to maxLength and adds "..."; e.g.
        /// a 100-character stem becomes its first 80 characters plus "...".
        /// </summary>
        private static string BuildPreview(string value, int maxLength)
        {
            string text = Regex.Replace(value ?? "", @"\s+", " ").Trim();
            if (text.Length <= maxLength)
            {
                return text;
            }
            return text.Substring(0, maxLength) + "...";
        }

        private static string EscapeSqlLiteral(string value)
        {
            return (value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Ampersands are replaced first so the entities produced by the later replacements are not
        /// encoded a second time. Single quotes are left as they are.
        /// </summary>
        private static string HtmlEncode(string value)
        {
            return (value ?? "")
                .Replace("&", "&amp;")
                .Replace("\"", "&quot;")
                .Replace("<", "&lt;")
                .Replace(">", "&gt;");
        }
    }

    /// <summary>
    /// Plain holder of counts and strings that describe an import; it carries no logic or
    /// validation.
    /// </summary>
    internal class MiniProgramImportResult
    {
        public string CategoryId { get; set; }
        public string CategoryName { get; set; }
        public int QuestionCount { get; set; }
        public int CreatedCount { get; set; }
        public int UpdatedCount { get; set; }
        public int SkippedCount { get; set; }
        public int DeletedCount { get; set; }
        public int ErrorCount { get; set; }
        public string Errors { get; set; }
        public string MiniProgramPath { get; set; }
        public string MiniCodeUrl { get; set; }
        public string MiniCodeImageBase64 { get; set; }
        public string MiniCodeMimeType { get; set; }
        public bool ReplacedExisting { get; set; }
    }
}
