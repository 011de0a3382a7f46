using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;

namespace WebApps.Tests
{
    /// <summary>
    /// A built 005 web app, copied to a temporary folder (so it starts on a fresh database made
    /// from its script, with the given rows added) and served there by web/serve.sh on a free port.
    /// Shared by the web apps' test projects (Railway.Tests and Campus.Tests link it).
    /// </summary>
    public abstract class WebAppServer : IDisposable
    {
        readonly Process serve;
        readonly string folder = Path.Combine(Path.GetTempPath(), "webapp-" + Guid.NewGuid().ToString("N"));
        readonly Uri root;

        protected WebAppServer(string app, string script = null, string rows = "", string extra = "", string ready = "")
        {
            var repo = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(repo, "005_myProject"))) repo = Path.GetDirectoryName(repo.TrimEnd('/'));
            var dir = Path.Combine(repo, "005_myProject", app);
            Process.Start(new ProcessStartInfo("bash", $"-c 'mkdir -p \"$0\" && cp -r bin Views Global.asax Web.config {extra} {script} \"$0\"' {folder}")
            { UseShellExecute = false, WorkingDirectory = dir }).WaitForExit();
            if (script != null) File.AppendAllText(Path.Combine(folder, script), rows);
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            root = new Uri("http://127.0.0.1:" + port + "/");
            serve = Process.Start(new ProcessStartInfo("bash", $"../web/serve.sh {folder} {port}") { UseShellExecute = false, WorkingDirectory = dir });
            using (var http = new HttpClient())
                for (var until = DateTime.Now.AddMinutes(3); ; Thread.Sleep(500))
                    try
                    {
                        if (http.GetAsync(new Uri(root, ready)).Result.IsSuccessStatusCode) break;
                    }
                    catch (AggregateException) when (DateTime.Now < until) { }
        }

        /// <summary>A visitor of the site with its own session cookie; redirects are not followed.</summary>
        public Visitor Visit() => new Visitor(root);

        public void Dispose()
        {
            Process.Start("kill", serve.Id.ToString()).WaitForExit();
            serve.WaitForExit(20000);
            Directory.Delete(folder, true);
        }
    }

    public sealed class Visitor
    {
        readonly HttpClient http;

        public Visitor(Uri root)
        {
            var handler = new HttpClientHandler { CookieContainer = new CookieContainer(), AllowAutoRedirect = false };
            http = new HttpClient(handler) { BaseAddress = root, Timeout = TimeSpan.FromMinutes(2) };
        }

        public HttpResponseMessage Response(string path) => http.GetAsync(path).Result;

        public string Get(string path) => Response(path).Content.ReadAsStringAsync().Result;

        /// <summary>The anti-forgery token of a page's form (its cookie is kept).</summary>
        public string Token(string path) => Regex.Match(Get(path), "name=\"__RequestVerificationToken\" type=\"hidden\" value=\"([^\"]*)\"").Groups[1].Value;

        /// <summary>Posts a form (name, value, name, value …) and returns where the app redirects, or the page it shows.</summary>
        public string Post(string path, params string[] fields)
        {
            var form = Enumerable.Range(0, fields.Length / 2).Select(i => new KeyValuePair<string, string>(fields[2 * i], fields[2 * i + 1]));
            var response = http.PostAsync(path, new FormUrlEncodedContent(form)).Result;
            return response.Headers.Location == null ? response.Content.ReadAsStringAsync().Result
                : WebUtility.UrlDecode(response.Headers.Location.OriginalString);
        }
    }
}
