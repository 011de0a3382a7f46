// Stand-in for the cloud practice ("刷题") mini-program service (its HTTP front): the outside service that
// 005's MiniProgramPracticeApiClient calls, which cannot be had here. An HttpListener on 127.0.0.1 serves the
// six "open/..." endpoints under /api/ with the {success, message, data} envelope, and the uploaded pictures at the
// URLs it hands out; PracticeService does the work.
// Usage: mono MiniProgramServer.exe [port, default 5080] [data folder, default ./data beside the program]
using System;
using System.IO;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace MiniProgramServer
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 5080;
            string dataFolder = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data");
            string prefix = "http://127.0.0.1:" + port + "/api/";
            var service = new PracticeService(dataFolder, prefix);
            var listener = new HttpListener();
            listener.Prefixes.Add(prefix);
            listener.Start();
            Console.WriteLine("MiniProgramServer listening on " + prefix + " (data in " + Path.GetFullPath(dataFolder) + ")");
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    Handle(service, context);
                }
                catch (Exception ex)
                {
                    Console.WriteLine("error: " + ex);
                }
            }
        }

        private static void Handle(PracticeService service, HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            string path = request.Url.AbsolutePath.Substring("/api/".Length).TrimEnd('/');
            string method = request.HttpMethod;
            string auth = request.Headers["Authorization"] ?? "";
            string token = auth.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) ? auth.Substring(7).Trim() : "";
            string[] parts = path.Split('/');
            Console.WriteLine(method + " /api/" + path);

            try
            {
                JObject body = new JObject();
                using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                {
                    string text = reader.ReadToEnd();
                    if (!string.IsNullOrWhiteSpace(text))
                        body = JObject.Parse(text);
                }

                if (method == "GET" && path == "open/captcha")
                    Reply(context, 200, service.CreateCaptcha());
                else if (method == "POST" && path == "open/sms/send")
                    Reply(context, 200, service.SendSms((string)body["phone"], (string)body["captchaId"], (string)body["captchaValue"]));
                else if (method == "POST" && path == "open/login/sms")
                    Reply(context, 200, service.Login((string)body["phone"], (string)body["code"]));
                else if (method == "POST" && path == "open/question-images")
                    Reply(context, 200, service.SaveImage(service.UserOf(token), body));
                else if (method == "GET" && parts.Length == 3 && path.StartsWith("open/question-images/"))
                    SendFile(context, service.ImageFile(parts[2]));
                else if (method == "POST" && path == "open/question-banks")
                    Reply(context, 200, service.ImportBank(service.UserOf(token), null, body));
                else if (method == "PUT" && parts.Length == 4 && parts[1] == "question-banks" && parts[3] == "replace")
                    Reply(context, 200, service.ImportBank(service.UserOf(token), Uri.UnescapeDataString(parts[2]), body));
                else
                    throw new ServiceException(404, "接口不存在：" + method + " /api/" + path);
            }
            catch (ServiceException ex)
            {
                Reply(context, ex.Status, null, ex.Message);
            }
            catch (Exception ex)
            {
                Reply(context, 500, null, "服务器错误：" + ex.Message);
            }
        }

        private static void Reply(HttpListenerContext context, int status, JToken data, string message = "")
        {
            var envelope = new JObject { ["success"] = status == 200, ["message"] = message, ["data"] = data };
            byte[] bytes = Encoding.UTF8.GetBytes(envelope.ToString(Formatting.None));
            context.Response.StatusCode = status;
            context.Response.ContentType = "application/json; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }

        private static void SendFile(HttpListenerContext context, string file)
        {
            byte[] bytes = File.ReadAllBytes(file);
            string ext = Path.GetExtension(file).TrimStart('.');
            context.Response.ContentType = "image/" + ext;
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }
    }

    internal class ServiceException : Exception
    {
        public int Status { get; private set; }

        public ServiceException(int status, string message) : base(message)
        {
            Status = status;
        }
    }
}
