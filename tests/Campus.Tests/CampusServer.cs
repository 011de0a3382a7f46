using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;

namespace Campus.Tests
{
    /// <summary>
    /// The built campus app, copied to a temporary folder (so it starts on a fresh database)
    /// and served there by the repository's serve script on a free port.
    /// </summary>
    public sealed class CampusServer : IDisposable
    {
        readonly Process serve;
        readonly string folder = Path.Combine(Path.GetTempPath(), "campus-" + Guid.NewGuid().ToString("N"));
        public readonly Uri Root;

        public CampusServer()
        {
            var repo = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(repo, "005_myProject"))) repo = Path.GetDirectoryName(repo.TrimEnd('/'));
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            Root = new Uri("http://127.0.0.1:" + port + "/");
            serve = Process.Start(new ProcessStartInfo("bash",
                $"-c 'mkdir -p \"$0\" && cp -r bin Views Scripts Global.asax Web.config campus.sql \"$0\" && exec bash ../web/serve.sh \"$0\" $1' {folder} {port}")
            { UseShellExecute = false, WorkingDirectory = Path.Combine(repo, "005_myProject", "Campus") });
            using (var http = new HttpClient())
                for (var until = DateTime.Now.AddMinutes(3); ; Thread.Sleep(500))
                    try
                    {
                        if (http.GetAsync(new Uri(Root, "Account/Login")).Result.IsSuccessStatusCode) break;
                    }
                    catch (AggregateException) when (DateTime.Now < until) { }
        }

        /// <summary>A visitor of the site with its own cookies; redirects are not followed.</summary>
        public Visitor Visit() => new Visitor(Root);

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

        /// <summary>Posts a form (name, value, name, value …); answers where the app redirects, else the body.</summary>
        public string Post(string path, params string[] fields)
        {
            var form = Enumerable.Range(0, fields.Length / 2).Select(i => new System.Collections.Generic.KeyValuePair<string, string>(fields[2 * i], fields[2 * i + 1]));
            var response = http.PostAsync(path, new FormUrlEncodedContent(form)).Result;
            return response.Headers.Location?.OriginalString ?? response.Content.ReadAsStringAsync().Result;
        }
    }
}
