/*
 * Exercises the Ads and Memos web apps over HTTP. Each app runs in its own WebAppServer, which
 * IClassFixture shares across one class's tests. Every test starts a new Visitor with its own
 * cookies, so logins do not leak between tests.
 */
using Xunit;

namespace WebApps.Tests
{
    public sealed class AdsServer : WebAppServer
    {
        /// <summary>
        /// Ads starts from a database made from ads.sql; Memos is given no script.
        /// </summary>
        public AdsServer() : base("Ads", "ads.sql") { }
    }

    public sealed class MemosServer : WebAppServer
    {
        public MemosServer() : base("Memos") { }
    }

    public class AdsTests : IClassFixture<AdsServer>
    {
        readonly AdsServer server;

        public AdsTests(AdsServer server)
        {
            this.server = server;
        }

        [Fact]
        public void SignUp_UserSignsUpAndLogsIn()
        {
            var user = server.Visit();
            // Empty fields produce no redirect, so the page with the message comes back.
            Assert.Contains("Some Field is Empty", user.Post("SignUp/SaveSignUp", "UserName", "", "Passward", ""));
            // A saved sign-up redirects to the login page.
            Assert.Equal("/Home/Login", user.Post("SignUp/SaveSignUp", "UserName", "Imran", "Passward", "pw1"));
            Assert.Contains("Wrong user name or password", user.Post("Home/Login", "userName", "Imran", "passward", "pw2"));
            Assert.Equal("/", user.Post("Home/Login", "userName", "Imran", "passward", "pw1"));
            // The session cookie kept by this visitor makes the home page show the login.
            Assert.Contains("Logged in as Imran", user.Get(""));
        }

        [Fact]
        public void Admi_AdminSignsUpAndOnlyItsPasswordLogsIn()
        {
            var admin = server.Visit();
            // Saving an admin redirects to its login page.
            Assert.Equal("/Admi/logi", admin.Post("Admi/SaveAdmin", "name", "Zara", "userName", "zara", "email", "zara@example.com", "pass", "adm1"));
            // A wrong password redirects back to the login page.
            Assert.Equal("/Admi/Logi", admin.Post("Admi/Check", "name", "Zara", "pass", "wrong"));
            // EndsWith is used, so the check holds whatever comes before the path in the redirect.
            Assert.EndsWith("/Home/Index", admin.Post("Admi/Check", "name", "Zara", "pass", "adm1"));
        }
    }

    public class MemosTests : IClassFixture<MemosServer>
    {
        readonly MemosServer server;

        public MemosTests(MemosServer server)
        {
            this.server = server;
        }

        [Fact]
        public void Memos_PageOpens()
        {
            Assert.Contains("<h2>Memos</h2>", server.Visit().Get("Memos/Index"));
        }
    }
}
