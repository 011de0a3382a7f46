/*
 * HTTP JSON client for a question-practice service, covering captcha, SMS login, question image
 * upload, and question bank import or replace. Every call goes through one HttpClient whose base
 * address always ends in "/", so relative paths such as "open/captcha" resolve beneath it.
 * Responses are read as an envelope with success, message and data. SendJsonAsync and GetJsonAsync
 * throw MiniProgramPracticeApiException unless both the HTTP status and success are good;
 * otherwise they return the data object. Methods taking a token send it as a Bearer header, and
 * LoginWithSmsAsync returns a token. Images pass through NormalizeImageForUpload, which re-encodes
 * oversized, BMP or unrecognised input as JPEG.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace MyProject
{
    internal class MiniProgramPracticeApiClient : IDisposable
    {
        /// <summary>
        /// 5 * 1024 * 1024 = 5,242,880 bytes. This limit decides both whether an image is sent
        /// unchanged and when the JPEG quality loop may stop.
        /// </summary>
        private const int MaxUploadImageBytes = 5 * 1024 * 1024;

        private readonly HttpClient httpClient;

        public MiniProgramPracticeApiClient(string apiBaseUrl)
        {
            httpClient = new HttpClient();
            // The trailing slash is trimmed and then added back, so exactly one remains. Without
            // it, relative-URI resolution would replace the last base segment: ".../api" plus
            // "open/captcha" would become ".../open/captcha".
            httpClient.BaseAddress = new Uri(MiniProgramPracticeConfig.NormalizeApiBaseUrl(apiBaseUrl).TrimEnd('/') + "/");
            // One timeout for every request, including image uploads and bank imports.
            httpClient.Timeout = TimeSpan.FromMinutes(5);
        }

        public async Task<MiniProgramCaptchaResult> CreateCaptchaAsync()
        {
            // Sent without a token. A missing expiresIn becomes 300, and missing strings become
            // "".
            JObject data = await GetJsonAsync("open/captcha", null);
            return new MiniProgramCaptchaResult
            {
                CaptchaId = data.Value<string>("captchaId") ?? "",
                CaptchaText = data.Value<string>("captchaText") ?? "",
                ExpiresIn = data.Value<int?>("expiresIn") ?? 300
            };
        }

        public async System.Threading.Tasks.Task SendLoginSmsCodeAsync(string phone, string captchaId, string captchaValue)
        {
            var payload = new
            {
                phone = phone,
                captchaId = captchaId,
                captchaValue = captchaValue
            };
            // The response data is ignored. Failure shows up only as the exception thrown by
            // SendJsonAsync.
            await PostJsonAsync("open/sms/send", payload, null);
        }

        public async Task<MiniProgramLoginResult> LoginWithSmsAsync(string phone, string code)
        {
            var payload = new
            {
                phone = phone,
                code = code
            };
            JObject data = await PostJsonAsync("open/login/sms", payload, null);
            // A missing user object or field falls back to "" for the nickname and to the
            // submitted phone. expiresIn defaults to 604800, and autoRegistered defaults to false.
            return new MiniProgramLoginResult
            {
                Token = data.Value<string>("token") ?? "",
                ExpiresIn = data.Value<int?>("expiresIn") ?? 604800,
                NickName = data["user"] == null ? "" : (data["user"].Value<string>("nickName") ?? ""),
                Phone = data["user"] == null ? phone : (data["user"].Value<string>("phone") ?? phone),
                AutoRegistered = data.Value<bool?>("autoRegistered") ?? false
            };
        }

        public async Task<string> UploadQuestionImageAsync(string token, string fileName, byte[] imageBytes)
        {
            // Null or empty input returns "" without sending a request.
            if (imageBytes == null || imageBytes.Length == 0)
            {
                return "";
            }

            UploadImageData prepared = NormalizeImageForUpload(imageBytes);

            var payload = new
            {
                fileName = fileName,
                mimeType = prepared.MimeType,
                dataUrl = "data:" + prepared.MimeType + ";base64," + Convert.ToBase64String(prepared.Bytes)
            };
            JObject data = await PostJsonAsync("open/question-images", payload, token);
            return data.Value<string>("url") ?? "";
        }

        public async Task<MiniProgramImportResult> ImportQuestionBankAsync(string token, MiniProgramQuestionBankPayload payload)
        {
            JObject data = await PostJsonAsync("open/question-banks", payload, token);
            return MapImportResult(data, false);
        }

        public async Task<MiniProgramImportResult> ReplaceQuestionBankAsync(string token, string categoryId, MiniProgramQuestionBankPayload payload)
        {
            // The category id is URI-escaped; a null id yields "open/question-banks//replace".
            JObject data = await PutJsonAsync("open/question-banks/" + Uri.EscapeDataString(categoryId ?? "") + "/replace", payload, token);
            return MapImportResult(data, true);
        }

        /// <summary>
        /// Counts default to 0 and the mini-code MIME type defaults to "image/png".
        /// ReplacedExisting comes from the caller rather than from the server. Errors are joined
        /// one per line, and entries that format to blank are dropped.
        /// </summary>
        private static MiniProgramImportResult MapImportResult(JObject data, bool replaced)
        {
            return new MiniProgramImportResult
            {
                CategoryId = data.Value<string>("categoryId") ?? "",
                CategoryName = data.Value<string>("categoryName") ?? "",
                QuestionCount = data.Value<int?>("questionCount") ?? 0,
                CreatedCount = data.Value<int?>("createdCount") ?? 0,
                UpdatedCount = data.Value<int?>("updatedCount") ?? 0,
                SkippedCount = data.Value<int?>("skippedCount") ?? 0,
                DeletedCount = data.Value<int?>("deletedCount") ?? 0,
                ErrorCount = data.Value<int?>("errorCount") ?? 0,
                Errors = data["errors"] == null ? "" : string.Join(Environment.NewLine, data["errors"].Select(item => FormatImportError(item)).Where(item => !string.IsNullOrWhiteSpace(item))),
                MiniProgramPath = data.Value<string>("miniProgramPath") ?? "",
                MiniCodeUrl = data.Value<string>("miniCodeUrl") ?? "",
                MiniCodeImageBase64 = data.Value<string>("miniCodeImageBase64") ?? "",
                MiniCodeMimeType = data.Value<string>("miniCodeMimeType") ?? "image/png",
                ReplacedExisting = replaced
            };
        }

        private static string FormatImportError(JToken item)
        {
            if (item == null)
            {
                return "";
            }

            int index = item.Value<int?>("index") ?? 0;
            string message = item.Value<string>("message") ?? "";
            if (string.IsNullOrWhiteSpace(message))
            {
                return "";
            }
            // An index of 3 with message "x" gives "第 3 题：x". An index of 0 or a missing index
            // gives just "x", and a blank message gives "".
            return index > 0 ? "第 " + index + " 题：" + message : message;
        }

        private async Task<JObject> PostJsonAsync(string path, object payload, string token)
        {
            return await SendJsonAsync(HttpMethod.Post, path, payload, token);
        }

        private async Task<JObject> PutJsonAsync(string path, object payload, string token)
        {
            return await SendJsonAsync(HttpMethod.Put, path, payload, token);
        }

        private async Task<JObject> SendJsonAsync(HttpMethod method, string path, object payload, string token)
        {
            // The payload is serialised before the request is built. A null payload is sent as the
            // JSON text "null".
            string json = JsonConvert.SerializeObject(payload);
            using (var request = new HttpRequestMessage(method, path))
            {
                request.Content = new StringContent(json, Encoding.UTF8, "application/json");
                if (!string.IsNullOrWhiteSpace(token))
                {
                    request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
                }

                using (HttpResponseMessage response = await httpClient.SendAsync(request))
                {
                    string content = await response.Content.ReadAsStringAsync();
                    // A body that is not a JSON object has already been turned into a failure
                    // envelope, so it always ends in an exception carrying the raw text.
                    JObject root = ParseJsonObject(content);
                    bool success = root.Value<bool?>("success") ?? false;
                    // Either check can fail on its own. A 200 response with success false throws,
                    // and so does a non-2xx response that claims success. A missing success field
                    // counts as false.
                    if (!response.IsSuccessStatusCode || !success)
                    {
                        string message = root.Value<string>("message");
                        if (string.IsNullOrWhiteSpace(message))
                        {
                            // When the server gives no message, a 401 gets the login-expired text
                            // and any other status gets the HTTP reason phrase.
                            message = response.StatusCode == HttpStatusCode.Unauthorized ? "登录已过期，请重新登录。" : response.ReasonPhrase;
                        }
                        throw new MiniProgramPracticeApiException(message, response.StatusCode);
                    }
                    // A data value that is missing, null or not an object (such as an array)
                    // becomes an empty JObject, so callers' Value lookups fall through to their
                    // defaults.
                    return root["data"] as JObject ?? new JObject();
                }
            }
        }

        /// <summary>
        /// Same envelope handling as SendJsonAsync, but a GET carries no body.
        /// </summary>
        private async Task<JObject> GetJsonAsync(string path, string token)
        {
            using (var request = new HttpRequestMessage(HttpMethod.Get, path))
            {
                if (!string.IsNullOrWhiteSpace(token))
                {
                    request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
                }

                using (HttpResponseMessage response = await httpClient.SendAsync(request))
                {
                    string content = await response.Content.ReadAsStringAsync();
                    JObject root = ParseJsonObject(content);
                    bool success = root.Value<bool?>("success") ?? false;
                    if (!response.IsSuccessStatusCode || !success)
                    {
                        string message = root.Value<string>("message");
                        if (string.IsNullOrWhiteSpace(message))
                        {
                            message = response.StatusCode == HttpStatusCode.Unauthorized ? "登录已过期，请重新登录。" : response.ReasonPhrase;
                        }
                        throw new MiniProgramPracticeApiException(message, response.StatusCode);
                    }
                    return root["data"] as JObject ?? new JObject();
                }
            }
        }

        private static JObject ParseJsonObject(string content)
        {
            try
            {
                // Blank content yields an empty object, whose missing success then reads as false.
                // JObject.Parse also throws for a top-level array, which lands in the catch below.
                return string.IsNullOrWhiteSpace(content) ? new JObject() : JObject.Parse(content);
            }
            catch
            {
                return new JObject { ["success"] = false, ["message"] = content };
            }
        }

        public void Dispose()
        {
            httpClient.Dispose();
        }

        private static UploadImageData NormalizeImageForUpload(byte[] bytes)
        {
            string mimeType = DetectImageMimeType(bytes);
            // Sent unchanged only if the image is at most 5,242,880 bytes and is PNG, JPEG or GIF.
            // A 2 MB PNG passes as is, while a 200 KB BMP or a 6 MB JPEG is re-encoded.
            if (bytes.Length <= MaxUploadImageBytes && mimeType != "image/bmp" && mimeType != "application/octet-stream")
            {
                return new UploadImageData { Bytes = bytes, MimeType = mimeType };
            }

            return ConvertToJpegUploadImage(bytes);
        }

        private static string DetectImageMimeType(byte[] bytes)
        {
            if (bytes == null)
            {
                return "application/octet-stream";
            }
            // Formats are identified by their leading signature bytes. Each test first checks a
            // minimum length so short arrays never index out of range.
            if (bytes.Length >= 8 && bytes[0] == 0x89 && bytes[1] == 0x50 && bytes[2] == 0x4E && bytes[3] == 0x47)
            {
                return "image/png";
            }
            if (bytes.Length >= 3 && bytes[0] == 0xFF && bytes[1] == 0xD8 && bytes[2] == 0xFF)
            {
                return "image/jpeg";
            }
            if (bytes.Length >= 6 && bytes[0] == 0x47 && bytes[1] == 0x49 && bytes[2] == 0x46)
            {
                return "image/gif";
            }
            if (bytes.Length >= 2 && bytes[0] == 0x42 && bytes[1] == 0x4D)
            {
                return "image/bmp";
            }
            // Unrecognised bytes are forced through conversion, where Image.FromStream throws if
            // they are not an image at all.
            return "application/octet-stream";
        }

        private static UploadImageData ConvertToJpegUploadImage(byte[] bytes)
        {
            using (var sourceStream = new MemoryStream(bytes))
            using (Image sourceImage = Image.FromStream(sourceStream))
            {
                int targetWidth = sourceImage.Width;
                int targetHeight = sourceImage.Height;
                const int maxDimension = 1600;
                // The longer side is capped at 1600 and the other is scaled to keep the ratio.
                // 4000x3000 becomes 1600x1200, and 1000x2400 becomes round(666.67)=667x1600.
                // Math.Max keeps extreme ratios at least 1 pixel: 10000x3 would round to 0 and
                // becomes 1.
                if (targetWidth > maxDimension || targetHeight > maxDimension)
                {
                    if (targetWidth >= targetHeight)
                    {
                        targetHeight = Math.Max(1, (int)Math.Round(targetHeight * (double)maxDimension / targetWidth));
                        targetWidth = maxDimension;
                    }
                    else
                    {
                        targetWidth = Math.Max(1, (int)Math.Round(targetWidth * (double)maxDimension / targetHeight));
                        targetHeight = maxDimension;
                    }
                }

                using (var bitmap = new Bitmap(targetWidth, targetHeight))
                using (Graphics graphics = Graphics.FromImage(bitmap))
                {
                    // JPEG has no alpha, so transparent areas are painted white rather than left
                    // to the encoder.
                    graphics.Clear(Color.White);
                    graphics.DrawImage(sourceImage, 0, 0, targetWidth, targetHeight);

                    byte[] jpegBytes = null;
                    // Tries qualities from 85 down to 30 and stops at the first result within the
                    // limit. If even quality 30 is too large, that last result is still returned
                    // and uploaded.
                    foreach (long quality in new long[] { 85L, 70L, 55L, 40L, 30L })
                    {
                        jpegBytes = SaveJpeg(bitmap, quality);
                        if (jpegBytes.Length <= MaxUploadImageBytes)
                        {
                            break;
                        }
                    }

                    return new UploadImageData { Bytes = jpegBytes, MimeType = "image/jpeg" };
                }
            }
        }

        private static byte[] SaveJpeg(Bitmap bitmap, long quality)
        {
            // Uses the JPEG encoder with an explicit quality when one is installed. Otherwise
            // Bitmap.Save falls back to its default quality, so the quality argument has no
            // effect.
            ImageCodecInfo jpegCodec = ImageCodecInfo.GetImageEncoders()
                .FirstOrDefault(item => item.FormatID == ImageFormat.Jpeg.Guid);
            using (var output = new MemoryStream())
            {
                if (jpegCodec == null)
                {
                    bitmap.Save(output, ImageFormat.Jpeg);
                }
                else
                {
                    using (var parameters = new EncoderParameters(1))
                    {
                        parameters.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, quality);
                        bitmap.Save(output, jpegCodec, parameters);
                    }
                }
                return output.ToArray();
            }
        }

        private class UploadImageData
        {
            public byte[] Bytes { get; set; }
            public string MimeType { get; set; }
        }
    }

    /// <summary>
    /// StatusCode records the HTTP status of the failed call. It can be 200 when the server
    /// answered with success false.
    /// </summary>
    internal class MiniProgramPracticeApiException : Exception
    {
        public HttpStatusCode StatusCode { get; private set; }

        public MiniProgramPracticeApiException(string message, HttpStatusCode statusCode)
            : base(message)
        {
            StatusCode = statusCode;
        }
    }

    /// <summary>
    /// Filled from the SMS login response. Missing values carry the defaults applied in
    /// LoginWithSmsAsync.
    /// </summary>
    internal class MiniProgramLoginResult
    {
        public string Token { get; set; }
        public int ExpiresIn { get; set; }
        public string NickName { get; set; }
        public string Phone { get; set; }
        public bool AutoRegistered { get; set; }
    }

    /// <summary>
    /// Filled by CreateCaptchaAsync. CaptchaId is what SendLoginSmsCodeAsync sends back alongside
    /// the user's captcha value.
    /// </summary>
    internal class MiniProgramCaptchaResult
    {
        public string CaptchaId { get; set; }
        public string CaptchaText { get; set; }
        public int ExpiresIn { get; set; }
    }
}
