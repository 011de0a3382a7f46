/*
 * Runs the built web app end to end over HTTP. One RailwayServer fixture and its database are
 * shared by the whole class, so each test adds records under names of its own. Each Visitor is a
 * separate session. Tests read Post's result by the path it ends with, the same value Response
 * exposes as the Location header, and Get's result by the text of the page. Mail runs a local SMTP
 * server process around a step and returns what it printed, so the mail tests can check what the
 * app sent.
 */
using System;
using System.Diagnostics;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using WebApps.Tests;
using Xunit;

namespace Railway.Tests
{
    /// <summary>The built railway app, served from a temporary copy on a fresh database.</summary>
    public sealed class RailwayServer : WebAppServer
    {
        /// <summary>
        /// The base class takes the app's name and its SQL script. xUnit builds this fixture once
        /// for RailwayTests.
        /// </summary>
        public RailwayServer() : base("Railway", "rms.sql") { }
    }

    public class RailwayTests : IClassFixture<RailwayServer>
    {
        readonly RailwayServer server;

        public RailwayTests(RailwayServer server)
        {
            this.server = server;
        }

        /// <summary>
        /// Each call logs in a new session as admin and checks that it lands on /Admin/Homeindex,
        /// so admin tests fail at this point if logging in breaks.
        /// </summary>
        Visitor Admin()
        {
            var admin = server.Visit();
            Assert.EndsWith("/Admin/Homeindex", admin.Post("Home/checklogin", "Name", "admin", "Password", "admin"));
            return admin;
        }

        [Fact]
        public void Home_CustomerRegistersLogsInAndChangesPassword()
        {
            var customer = server.Visit();
            // Before registering, the login is refused and sends the customer back to /Home/login,
            // where the next page asks them to sign up.
            Assert.EndsWith("/Home/login", customer.Post("Home/checklogin", "Name", "Sara_Ali", "Password", "pw12"));
            Assert.Contains("Please Sign up", customer.Get("home/login"));
            customer.Post("Home/saveregister", "Name", "Sara_Ali", "email", "sara@example.com", "Password", "pw12", "rePassword", "pw12", "Phone", "0300123", "selector", "Female");
            Assert.Contains("Account Created", customer.Get("Home/Register"));
            // A customer's successful login ends at the site root, unlike staff and admin logins.
            Assert.EndsWith("/", customer.Post("Home/checklogin", "Name", "Sara_Ali", "Password", "pw12"));
            // The anti-forgery token comes from the Home/Pass form and is posted along with the
            // change.
            customer.Post("Home/upuser", "__RequestVerificationToken", customer.Token("Home/Pass"), "Username", "Sara_Ali", "Password", "newpw", "rPassword", "newpw");
            Assert.Contains("Password Successfully Changed", customer.Get("Home/Pass"));
            customer.Get("Home/Logout");
            // After logging out, the old password is refused and the new one is accepted.
            Assert.EndsWith("/Home/login", customer.Post("Home/checklogin", "Name", "Sara_Ali", "Password", "pw12"));
            Assert.EndsWith("/", customer.Post("Home/checklogin", "Name", "Sara_Ali", "Password", "newpw"));
        }

        /// <summary>Does a step with Debian's aiosmtpd on the app's mail server (Web.config Smtp*) and returns what it printed.</summary>
        static string Mail(Action step)
        {
            // The -u flag makes Python's output unbuffered, so everything the server prints
            // reaches the redirected stream before the kill. The port must match the app's mail
            // settings.
            var smtp = Process.Start(new ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:2525") { UseShellExecute = false, RedirectStandardOutput = true });
            // Tries to connect every 200 ms. The exception filter lets a SocketException escape
            // once 30 seconds have passed, failing the test instead of waiting for ever. A
            // successful probe is disposed, and the loop breaks.
            for (var until = DateTime.Now.AddSeconds(30); ; Thread.Sleep(200))
                try { new TcpClient("127.0.0.1", 2525).Dispose(); break; }
                catch (SocketException) when (DateTime.Now < until) { }
            // The kill sits in finally, so the server is stopped even when the step throws.
            // Killing it first means ReadToEnd reaches the end of the stream instead of blocking.
            try { step(); }
            finally { smtp.Kill(); }
            return smtp.StandardOutput.ReadToEnd();
        }

        [Fact]
        public void Home_ContactMailsTheMessage()
        {
            var customer = server.Visit();
            customer.Post("Home/saveregister", "Name", "Omar_Khan", "email", "omar@example.com", "Password", "pw34", "rePassword", "pw34", "Phone", "0300456", "selector", "Male");
            var mail = Mail(() => customer.Post("Home/Cont", "uname", "Omar", "email", "omar@example.com", "subject", "Late train", "message", "The 5 pm train was late."));
            Assert.Contains("Message sent!", customer.Get("Home/Contact"));
            // The app puts the sender's address into the subject line after the subject text.
            Assert.Contains("Subject: Late train Send by omar@example.com", mail);
            Assert.Contains("The 5 pm train was late.", mail);
        }

        [Fact]
        public void Home_ForgotPasswordMailsTheCustomersLogin()
        {
            var customer = server.Visit();
            customer.Post("Home/saveregister", "Name", "Hina_Raza", "email", "hina@example.com", "Password", "pw56", "rePassword", "pw56", "Phone", "0300789", "selector", "Female");
            var mail = Mail(() => customer.Post("Home/forgetpass", "Email", "hina@example.com"));
            Assert.Contains("Your Password details sent to your Email Account!", customer.Get("Home/fpass"));
            Assert.Contains("To: hina@example.com", mail);
            // The mail body carries the stored user name and password, joined with HTML line
            // breaks.
            Assert.Contains("Your Username: Hina_Raza<br/><br/>Your Password: pw56", mail);
            // This post happens after Mail has stopped the server. An unknown address only sets
            // the page message.
            customer.Post("Home/forgetpass", "Email", "nobody@example.com");
            Assert.Contains("Email not exist!", customer.Get("Home/fpass"));
        }

        [Fact]
        public void Admin_AddsATrainScheduleThatTheTimingsShow()
        {
            var admin = Admin();
            // The station and the train are added first, because the schedule refers to both by
            // name.
            Assert.EndsWith("/Admin/viewstat", admin.Post("Admin/Addst", "St_name", "Quetta", "noOfPlatform", "3"));
            Assert.EndsWith("/Admin/viewtrain", admin.Post("Admin/Addtrain", "train_name", "Bolan Mail", "Status", "1", "Seats", "150"));
            admin.Post("Admin/Trainschedule", "tname", "Bolan Mail", "stn_name", "Quetta", "Ariv_time", "17:00", "Depart_time", "17:20");
            // The train name is part of the route, so its space is written as %20.
            Assert.Contains("\"stn_name\":\"Quetta\"", admin.Get("Home/getTrainTimings/Bolan%20Mail"));
            // A refused update goes back to the same train's form.
            Assert.EndsWith("/Admin/Updatetrain/Bolan Mail", admin.Post("Admin/Updatetrain", "train_name", "Bolan Mail", "Status", "1", "Seats", "50"));
            // Fewer than 100 seats is refused, and the message is shown on that train's form.
            Assert.Contains("Please enter atleast 100 Seats", admin.Get("Admin/Updatetrain/Bolan%20Mail"));
        }

        [Fact]
        public void Staff_AddsAFareAndChangesItsRate()
        {
            var admin = Admin();
            // The new employee can log in as staff straight away with the password checked below,
            // without setting one.
            admin.Post("Admin/create", "Emp_id", "E7", "EmpName", "Nadia_Shah", "Address", "Multan", "Phone", "03001234567", "Date_joined", "2024-02-01", "Gender", "Female");
            admin.Post("Admin/Addst", "St_name", "Multan", "noOfPlatform", "4");
            admin.Post("Admin/Addst", "St_name", "Peshawar", "noOfPlatform", "5");
            var staff = server.Visit();
            Assert.EndsWith("/Staff/Staffindex", staff.Post("Home/checklogin", "Name", "Nadia_Shah", "Password", "123"));
            staff.Post("Staff/addFare", "source", "Multan", "dest", "Peshawar", "Class", "Economy", "tname", "0", "fareRate", "900");
            // The fare's id is taken from the edit link on the showfare page.
            var id = Regex.Match(staff.Get("staff/showfare"), @"/Staff/Updatefare/(\d+)").Groups[1].Value;
            Assert.EndsWith("/Staff/showfare", staff.Post("Staff/Updatefare", "ReceiptId", id, "source", "Multan", "dest", "Peshawar", "Class", "Economy", "fareRate", "950"));
            // getFare returns JSON holding the updated rate as a string.
            Assert.Contains("\"fareRate\":\"950\"", staff.Get("Home/getFare?fid=Multan&tid=Peshawar&cid=Economy"));
        }
        [Fact]
        public void Admin_RemovesStaffAndAnnouncementsOnlyForALogin()
        {
            var admin = Admin();
            admin.Post("Admin/create", "Emp_id", "E9", "EmpName", "Asad_Mir", "Address", "Sukkur", "Phone", "03009876543", "Date_joined", "2024-03-01", "Gender", "Male");
            admin.Post("Admin/AddAnnouncements", "title", "Fog delays", "descript", "Trains run late this week.");
            var id = Regex.Match(admin.Get("Admin/Announce"), @"deleteAnc/(\d+)").Groups[1].Value;
            // A visitor that has not logged in is sent to /Home/Login, and E9 must still be listed
            // afterwards.
            Assert.EndsWith("/Home/Login", server.Visit().Post("Admin/removeStaff", "emp", "E9"));
            // A GET of deleteAnc removes nothing. Only the POST with a token further down deletes
            // the announcement.
            admin.Get("Admin/deleteAnc/" + id);
            Assert.Contains("Asad_Mir", admin.Get("Admin/Viewstaff"));
            Assert.Contains("Fog delays", admin.Get("Admin/Announce"));
            admin.Post("Admin/deleteAnc/" + id, "__RequestVerificationToken", admin.Token("Admin/Announce"));
            Assert.DoesNotContain("Fog delays", admin.Get("Admin/Announce"));
            // Renamed, the employee no longer has a user account of that name, and is still removed.
            admin.Post("Admin/updatestaff", "Emp_id", "E9", "EmpName", "Asad_Mirza", "Address", "Sukkur", "Phone", "03009876543", "Date_joined", "2024-03-01", "Gender", "Male");
            Assert.EndsWith("/Admin/viewstaff", admin.Post("Admin/removeStaff", "emp", "E9"));
            Assert.DoesNotContain("Asad_Mir", admin.Get("Admin/Viewstaff"));
        }

        [Fact]
        public void Staff_SeatFormsAskForALoginAndASeatNumber()
        {
            var admin = Admin();
            // The token is taken while logged in, so a refusal after logging out is about the
            // session, not the token.
            var token = admin.Token("Staff/Pass");
            admin.Get("Home/Logout");
            Assert.EndsWith("/Home/Login", admin.Post("Staff/upuser", "__RequestVerificationToken", token, "Username", "admin", "Password", "pw12", "rPassword", "pw12"));
            // Response is read without following the redirect, so its Location header is checked
            // directly.
            Assert.EndsWith("/Home/Login", admin.Response("Staff/Confirmseat/1").Headers.Location.OriginalString);
            admin = Admin();
            // A seat id that does not exist gives 404 rather than a redirect.
            Assert.Equal(404, (int)admin.Response("Staff/Confirmseat/999").StatusCode);
            // An empty Seat_Id goes back to the Seats form with a message asking for digits.
            Assert.EndsWith("/Staff/Seats", admin.Post("Staff/addSeats", "from", "Multan", "to", "Quetta", "trainclass", "Economy", "train", "Bolan Mail", "Seat_Id", "", "date", "2024-05-01", "custmor", "Ali"));
            Assert.Contains("Enter Seat in digits", admin.Get("Staff/Seats"));
        }
    }
}
