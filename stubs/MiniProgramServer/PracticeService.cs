// Stand-in for the cloud practice ("刷题") mini-program service (its accounts, SMS gateway and question-bank
// store): captchas it checks, SMS codes it "sends" by printing them to this console as a gateway would,
// tokens it issues and checks, and question banks and images it keeps in the data folder (state.json, images/).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace MiniProgramServer
{
    internal class PracticeService
    {
        private const int CaptchaSeconds = 300, SmsSeconds = 300, TokenSeconds = 604800, MaxImageBytes = 5 * 1024 * 1024;
        private static readonly string[] Types = { "single", "multiple", "judge", "blank" };
        private static readonly Dictionary<string, string> ImageTypes = new Dictionary<string, string> { ["image/png"] = "png", ["image/jpeg"] = "jpg", ["image/gif"] = "gif" };
        private readonly Dictionary<string, KeyValuePair<string, DateTime>> captchas = new Dictionary<string, KeyValuePair<string, DateTime>>();
        private readonly Dictionary<string, KeyValuePair<string, DateTime>> smsCodes = new Dictionary<string, KeyValuePair<string, DateTime>>();
        private readonly Dictionary<string, DateTime> smsSentAt = new Dictionary<string, DateTime>();
        private readonly string folder, baseUrl, stateFile;
        // users: phone -> {nickName}; tokens: token -> {phone, expiresAt}; banks: id -> {owner, name, description, appKey, questions}
        private readonly JObject state;

        public PracticeService(string folder, string baseUrl)
        {
            this.folder = folder;
            this.baseUrl = baseUrl;
            stateFile = Path.Combine(folder, "state.json");
            Directory.CreateDirectory(Path.Combine(folder, "images"));
            state = File.Exists(stateFile) ? JObject.Parse(File.ReadAllText(stateFile))
                : new JObject { ["users"] = new JObject(), ["tokens"] = new JObject(), ["banks"] = new JObject(), ["nextBankId"] = 1 };
        }

        public JObject CreateCaptcha()
        {
            string id = Guid.NewGuid().ToString("N");
            string text = RandomText("ABCDEFGHJKLMNPQRSTUVWXYZ23456789", 4);
            captchas[id] = new KeyValuePair<string, DateTime>(text, DateTime.Now.AddSeconds(CaptchaSeconds));
            return new JObject { ["captchaId"] = id, ["captchaText"] = text, ["expiresIn"] = CaptchaSeconds };
        }

        public JToken SendSms(string phone, string captchaId, string captchaValue)
        {
            CheckPhone(phone);
            KeyValuePair<string, DateTime> captcha;
            bool known = captchas.TryGetValue(captchaId ?? "", out captcha);
            captchas.Remove(captchaId ?? "");
            if (!known || captcha.Value < DateTime.Now || !string.Equals(captcha.Key, (captchaValue ?? "").Trim(), StringComparison.OrdinalIgnoreCase))
                throw new ServiceException(400, "图形验证码错误或已过期，请重新获取。");
            DateTime last;
            if (smsSentAt.TryGetValue(phone, out last) && last.AddSeconds(60) > DateTime.Now)
                throw new ServiceException(429, "短信发送过于频繁，请稍后再试。");
            string code = RandomText("0123456789", 6);
            smsCodes[phone] = new KeyValuePair<string, DateTime>(code, DateTime.Now.AddSeconds(SmsSeconds));
            smsSentAt[phone] = DateTime.Now;
            Console.WriteLine("SMS to " + phone + ": 您的登录验证码为 " + code + "，5 分钟内有效。");
            return null;
        }

        public JObject Login(string phone, string code)
        {
            CheckPhone(phone);
            KeyValuePair<string, DateTime> sent;
            if (!smsCodes.TryGetValue(phone, out sent) || sent.Value < DateTime.Now || sent.Key != (code ?? "").Trim())
                throw new ServiceException(400, "短信验证码错误或已过期。");
            smsCodes.Remove(phone);
            var users = (JObject)state["users"];
            bool created = users[phone] == null;
            if (created)
                users[phone] = new JObject { ["nickName"] = "用户" + phone.Substring(7) };
            string token = RandomText("0123456789abcdef", 32);
            state["tokens"][token] = new JObject { ["phone"] = phone, ["expiresAt"] = DateTime.Now.AddSeconds(TokenSeconds) };
            Save();
            return new JObject
            {
                ["token"] = token,
                ["expiresIn"] = TokenSeconds,
                ["user"] = new JObject { ["nickName"] = users[phone]["nickName"], ["phone"] = phone },
                ["autoRegistered"] = created
            };
        }

        public string UserOf(string token)
        {
            JToken entry = state["tokens"][token ?? ""];
            if (string.IsNullOrEmpty(token) || entry == null || (DateTime)entry["expiresAt"] < DateTime.Now)
                throw new ServiceException(401, "登录已过期，请重新登录。");
            return (string)entry["phone"];
        }

        public JObject SaveImage(string user, JObject body)
        {
            string mimeType = (string)body["mimeType"] ?? "";
            Match match = Regex.Match((string)body["dataUrl"] ?? "", @"^data:([\w/+.-]+);base64,(.*)$", RegexOptions.Singleline);
            if (!match.Success || match.Groups[1].Value != mimeType || !ImageTypes.ContainsKey(mimeType))
                throw new ServiceException(400, "图片格式不支持，只接受 PNG、JPEG 或 GIF。");
            byte[] bytes = Convert.FromBase64String(match.Groups[2].Value);
            if (bytes.Length == 0 || bytes.Length > MaxImageBytes)
                throw new ServiceException(400, "图片为空或超过 5MB。");
            // Named by content, so the same picture uploaded again keeps its URL.
            string name;
            using (var sha = SHA256.Create())
                name = BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", "").Substring(0, 32).ToLowerInvariant() + "." + ImageTypes[mimeType];
            File.WriteAllBytes(Path.Combine(folder, "images", name), bytes);
            Console.WriteLine("image " + (string)body["fileName"] + " from " + user + " kept as " + name);
            return new JObject { ["url"] = baseUrl + "open/question-images/" + name };
        }

        public string ImageFile(string name)
        {
            string file = Path.Combine(folder, "images", Path.GetFileName(name));
            if (!File.Exists(file))
                throw new ServiceException(404, "图片不存在。");
            return file;
        }

        /// <summary>Creates a bank (categoryId null) or replaces the questions of the user's bank categoryId.</summary>
        public JObject ImportBank(string user, string categoryId, JObject body)
        {
            string name = ((string)body["bankName"] ?? "").Trim();
            if (name.Length == 0)
                throw new ServiceException(400, "题库名称不能为空。");
            var questions = body["questions"] as JArray ?? new JArray();
            if (questions.Count == 0)
                throw new ServiceException(400, "没有可导入的题目。");
            var banks = (JObject)state["banks"];
            JObject bank;
            if (categoryId == null)
            {
                categoryId = "c" + (int)state["nextBankId"];
                state["nextBankId"] = (int)state["nextBankId"] + 1;
                bank = new JObject { ["owner"] = user, ["questions"] = new JArray() };
                banks[categoryId] = bank;
            }
            else
            {
                bank = banks[categoryId] as JObject;
                if (bank == null || (string)bank["owner"] != user)
                    throw new ServiceException(404, "题库不存在或不属于当前账号：" + categoryId);
            }

            // Questions are matched to the stored ones by type and stem: the same content is skipped, changed
            // content updated, new ones created, and stored ones the upload no longer holds deleted.
            var old = ((JArray)bank["questions"]).Cast<JObject>().ToDictionary(Key);
            var kept = new JArray();
            var seen = new HashSet<string>();
            var errors = new JArray();
            int created = 0, updated = 0, skipped = 0;
            for (int i = 0; i < questions.Count; i++)
            {
                var question = questions[i] as JObject;
                string error = question == null ? "题目格式错误。" : Check(question);
                if (error != null)
                {
                    errors.Add(new JObject { ["index"] = i + 1, ["message"] = error });
                    continue;
                }
                string key = Key(question);
                if (!seen.Add(key))
                {
                    skipped++;
                    continue;
                }
                JObject stored;
                if (!old.TryGetValue(key, out stored)) created++;
                else if (JToken.DeepEquals(stored, question)) skipped++;
                else updated++;
                kept.Add(question);
            }
            int deleted = old.Keys.Count(key => !seen.Contains(key));
            bank["name"] = name;
            bank["description"] = body["description"];
            bank["appKey"] = body["appKey"];
            bank["questions"] = kept;
            Save();

            string path = "pages/practice/index?categoryId=" + categoryId;
            return new JObject
            {
                ["categoryId"] = categoryId,
                ["categoryName"] = name,
                ["questionCount"] = kept.Count,
                ["createdCount"] = created,
                ["updatedCount"] = updated,
                ["skippedCount"] = skipped,
                ["deletedCount"] = deleted,
                ["errorCount"] = errors.Count,
                ["errors"] = errors,
                ["miniProgramPath"] = path,
                ["miniCodeUrl"] = "",
                ["miniCodeImageBase64"] = Convert.ToBase64String(DrawMiniCode(name, path)),
                ["miniCodeMimeType"] = "image/png"
            };
        }

        private static string Check(JObject question)
        {
            string type = (string)question["type"];
            if (!Types.Contains(type))
                return "不支持的题型：" + type;
            if (string.IsNullOrWhiteSpace((string)question["stem"]))
                return "题干为空。";
            var answer = (question["answer"] as JArray ?? new JArray()).Select(item => (string)item).ToList();
            if (answer.Count == 0 || answer.Any(string.IsNullOrWhiteSpace))
                return "答案为空。";
            if (type == "judge")
                return answer.Count == 1 && (answer[0] == "true" || answer[0] == "false") ? null : "判断题答案只能是 true 或 false。";
            if (type == "blank")
                return null;
            var keys = (question["options"] as JArray ?? new JArray()).Select(item => (string)item["key"]).ToList();
            if (keys.Count < 2)
                return "选择题至少需要两个选项。";
            if (answer.Any(key => !keys.Contains(key)))
                return "答案不在选项中。";
            return type == "single" && answer.Count != 1 ? "单选题只能有一个答案。" : null;
        }

        private static string Key(JObject question)
        {
            return (string)question["type"] + "\n" + ((string)question["stem"] ?? "").Trim();
        }

        private static void CheckPhone(string phone)
        {
            if (!Regex.IsMatch(phone ?? "", @"^1\d{10}$"))
                throw new ServiceException(400, "手机号格式不正确。");
        }

        /// <summary>A picture of the bank's mini-program path, standing in for the mini-program's code image.</summary>
        private static byte[] DrawMiniCode(string name, string path)
        {
            using (var bitmap = new Bitmap(220, 220))
            using (Graphics graphics = Graphics.FromImage(bitmap))
            using (var font = new Font(FontFamily.GenericSansSerif, 9F))
            using (var output = new MemoryStream())
            {
                graphics.Clear(Color.White);
                graphics.DrawEllipse(Pens.SeaGreen, 10, 10, 200, 200);
                graphics.DrawString(name + "\n" + path, font, Brushes.Black, new RectangleF(30, 80, 160, 80));
                bitmap.Save(output, ImageFormat.Png);
                return output.ToArray();
            }
        }

        private void Save()
        {
            File.WriteAllText(stateFile, state.ToString(Formatting.Indented));
        }

        private static string RandomText(string alphabet, int length)
        {
            var bytes = new byte[length];
            using (var random = RandomNumberGenerator.Create())
                random.GetBytes(bytes);
            return new string(bytes.Select(b => alphabet[b % alphabet.Length]).ToArray());
        }
    }
}
