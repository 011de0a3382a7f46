/*
 * Serves the public side of a train booking site through one MVC controller that shares a single
 * database context. It covers plain pages that load the station list, login and registration that
 * read and write users, JSON lookups for timings, fares and stops, and ticket booking behind an
 * image CAPTCHA. Login stores the username in Session["login"], which Logout, Pass, upuser and
 * CustomCaptcha read to decide whether the caller is signed in. Ticket must run before
 * GetCaptchaImage and CustomCaptcha, because it puts the CAPTCHA text into Session["CAPTCHA"],
 * which both of them read. The contact and forgotten-password actions look a customer up by email
 * and send mail using SMTP settings read from AppSettings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using myproject.Models;
using System.Data.Entity;
using System.Data.Entity.Migrations;
using System.Net;
using System.Net.Mail;
using System.IO;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text;
using System.Drawing.Imaging;
using System.Security.Cryptography;

namespace myproject.Controllers
{
    /// <summary>
    /// Every action uses the db context created with the controller, and MVC builds a new
    /// controller for each request, so entities loaded here are not kept from one request to the
    /// next.
    /// </summary>
    public class HomeController : Controller
    {
        //
        // GET: /Home/
        private rmsEntities27 db = new rmsEntities27();
        /// <summary>
        /// Index, Classes, About and the other page actions set a title and put the whole Stations
        /// table into ViewBag.stls before rendering the view of the same name.
        /// </summary>
        public ActionResult Index()
        {
            ViewBag.Title = "Pakistan Railways";
            ViewBag.stls = db.Stations.ToList();
            return View();
        }
        public ActionResult Classes()
        {
            ViewBag.Title = "train Classes";
            ViewBag.stls = db.Stations.ToList();
            return View();
        }
        public ActionResult Login()
        {
            return View();
        }
        /// logOut
        public ActionResult Logout()
        {

            // Clearing Session["login"] signs the user out, because the other actions test only
            // that key; a visitor who wasn't signed in is sent to Index instead of Login.
            if (Session["login"] != null)
            {
                Session["login"] = null;
                return RedirectToAction("Login", "Home");

            }
            else { return RedirectToAction("Index", "Home"); }
        }
        //// LOGIN/////////////////////////////////////////
        public ActionResult checklogin()
        {
            String name = Request["Name"];
            string pass = Request["Password"];
            TempData["name"] = name;
            var abc = 0;

           
            // Loads every user and compares username and password with case-sensitive Equals. The
            // first match whose role is admin, staff or user stores the username in
            // Session["login"] and redirects to that role's start page. A match with any other
            // role is passed over and the loop goes on.
            foreach (var item in db.Users.ToList())
            {  
                if (item.Username.Equals(name) && item.Password.Equals(pass))
                {
                    if (item.Role.Equals("admin"))
                    {
                        Session["login"] = name;
                        abc++;
                     
                        return RedirectToAction("Homeindex", "Admin");
                    }
                    else if (item.Role.Equals("staff"))
                    {
                        Session["login"] = name;
                        abc++;
                      
                        return RedirectToAction("Staffindex", "Staff");
                    }
                    else if (item.Role.Equals("user"))
                    {
                        Session["login"] = name;
                        abc++;
                        
                        return RedirectToAction("Index", "Home");
                    }
                }
            };
            // Every match with a known role returns inside the loop, so reaching here means none
            // was found; the message goes through TempData so it survives the redirect to Login.
            if (abc == 0)
            {
                TempData["Loginmsg"] = " Please Sign up!!! You don't have any account ";
                return RedirectToAction("login", "Home");
            }

            return RedirectToAction("login", "Home");

        }

        public ActionResult Register()
        {
            return View();
        }
        /// <summary>
        /// Checks run in order, and the first failure redirects back to Register with its message
        /// in TempData["registermsg"]. The entered values are copied into TempData first so they
        /// outlive that redirect.
        /// </summary>
        [HttpPost]
        public ActionResult saveregister()
        {
            string name = Request["Name"];
            string email = Request["email"];
            string pass = Request["Password"];
            string rpass = Request["rePassword"];
            string phone = Request["Phone"];
            string role = Request["selector"];
            TempData["name"] = name;
            TempData["email"] = email;
            TempData["pass"] = pass;
            TempData["rpass"] = rpass;
            TempData["phone"] = phone;


            int i = email.IndexOf("@");
            int i1 = email.LastIndexOf(".");
            // Names need at least 4 characters, so "Jo" is rejected and "John" is accepted.
            if (name.Length <= 3)
            {
                TempData["registermsg"] = "Please enter your Full Name!!!";
                return RedirectToAction("Register", "Home");
            }
            else if (pass.Length < 4)
            {
                TempData["registermsg"] = "Please Enter atleast 4 digits in password field!!!";
                return RedirectToAction("Register", "Home");
            }
            else if (pass != rpass)
            {
                TempData["registermsg"] = "Please enter same password!!!";
                return RedirectToAction("Register", "Home");
            }
            else if (i < 1 || i1 < i + 2 || i1 + 2 >= email.Length)
            {
                TempData["registermsg"] = "Please enter a valid e-mail address i.e abc@gmail.com";
                return RedirectToAction("Register", "Home");
            }
            else if (!IsDigitsOnly(phone))
            {
                TempData["registermsg"] = "Please enter numbers in phone field!!!!";
                return RedirectToAction("Register", "Home");
            }
            else if (role == null)
            {
                TempData["registermsg"] = "Please choose gender!!!!";
                return RedirectToAction("Register", "Home");
            }


            // The User row always gets the role "user" and is saved by its own SaveChanges before
            // the Customer row is built, so the two inserts are committed separately.
            User log = new User();
            log.Id = 1;
            log.Username = name;
            log.Password = pass;
            log.Role = "user";




            db.Users.Add(log);
            db.SaveChanges();


            // Customer keeps the email, phone and gender, which the contact and forgotten-password
            // actions later look up by email.
            Customer com = new Customer();
            com.Name = name;
            com.Email = email;
            com.Password = pass;
            com.Phone = phone;
            com.Gender = role;
         

            db.Customers.Add(com);

            db.SaveChanges();
            TempData["registermsg"] = " Account Created !!! go Back for login ";
            return RedirectToAction("Register", "Home");


        }
        /// <summary>
        /// Accepts only the characters '0' to '9', so "1234" passes and "12-34" fails. An empty
        /// string returns true because the loop never runs, and a null string throws at the
        /// foreach.
        /// </summary>
        private bool IsDigitsOnly(string str)
        {
            foreach (char c in str)
            {
                if (c < '0' || c > '9')
                    return false;
            }

            return true;
        }
        public ActionResult About()
        {
            ViewBag.Title = "About";
            ViewBag.stls = db.Stations.ToList();
            return View();
        }



        /// <summary>
        /// The station list is loaded before the login check, and a visitor with no
        /// Session["login"] is sent to Login.
        /// </summary>
        public ActionResult Pass()
        {
            ViewBag.Title = "Change Password";
            ViewBag.stls = db.Stations.ToList();
            if (Session["login"] == null)
            {
                return RedirectToAction("Login", "Home");
            }

            return View();
        }
        //// Update User Password/////////////////////////////////////////
        [HttpPost]
        [ValidateAntiForgeryToken]
        public ActionResult upuser()
        {
            // The posted username must equal the signed-in name, so users can change only their
            // own password; after that the same length and match rules as registration apply.
            if (Session["login"] == null)
            {
                return RedirectToAction("Login", "Home");
            }
            String name = Request["Username"];
            string pass = Request["Password"];
            string rpass = Request["rPassword"];
            string lgname = Session["login"].ToString();

            if (lgname != name)
            {
                TempData["upassmsg"] = "Please Enter Correct Username!!!";
                return RedirectToAction("Pass", "Home");
            }
            else if (pass.Length < 4)
            {
                TempData["upassmsg"] = "Please Enter atleast 4 digits in password field!!!";
                return RedirectToAction("Pass", "Home");
            }
            else if (pass != rpass)
            {
                TempData["upassmsg"] = "Please enter same password!!!";
                return RedirectToAction("Pass", "Home");
            }

            // First throws if no user has this name, but the name here equals Session["login"],
            // which checklogin set from a matched user.
            User log = db.Users.First(u => u.Username == name);
            log.Password = pass;


            db.SaveChanges();
            TempData["upassmsg"] = "Password Successfully Changed!! ";
            return RedirectToAction("Pass", "Home");



        }
        /// <summary>
        /// The whole Fares table is passed as the view's model, in addition to the station list.
        /// </summary>
        public ActionResult Fare()
        {
            ViewBag.Title = "Check Fare";
            ViewBag.stls = db.Stations.ToList();
            return View(db.Fares.ToList());
        }
        /// <summary>
        /// Both the station and train lists go to the view through ViewBag.
        /// </summary>
        public ActionResult Train()
        {
            ViewBag.Title = "Train Schedule";
            ViewBag.stls = db.Stations.ToList();
            ViewBag.trainls = db.Trains.ToList();
            return View();
        }
        /// <summary>
        /// Returns {data: rows} holding the Times rows whose tname equals id, or {data: ""} if
        /// building the response throws. AllowGet is needed because MVC's Json refuses GET requests
        /// by default, and the query itself runs only when the result is serialized.
        /// </summary>
        public JsonResult getTrainTimings(string id)
        {
            object data = null;
            try
            {
                var query = db.Times.Where(e => e.tname.Equals(id));
                data = new
                {
                    data = query,
                };

            }
            catch (Exception e)
            {
                data = new
                {
                    data = "",

                };
            }
            return Json(data, JsonRequestBehavior.AllowGet);
        }
        /// <summary>
        /// source, dest and Class must all match exactly; when nothing matches, data is an empty
        /// array rather than the empty string.
        /// </summary>
        public JsonResult getFare(string fid, string tid, string cid)
        {
            object data = null;
            try
            {
                var query = db.Fares.Where(e => e.source.Equals(fid) && e.dest.Equals(tid) && e.Class.Equals(cid));
                data = new
                {
                    data = query,
                };

            }
            catch (Exception e)
            {
                data = new
                {
                    data = "",

                };
            }
            return Json(data, JsonRequestBehavior.AllowGet);
        }

        /// <summary>
        /// Returns the Trainstops rows for the named train, in the same {data: ...} shape as the
        /// other lookups.
        /// </summary>
        public JsonResult getstat(string name)
        {
            object data = null;
            try
            {
                var query = db.Trainstops.Where(e => e.train.Equals(name));
                data = new
                {
                    data = query,
                };

            }
            catch (Exception e)
            {
                data = new
                {
                    data = "",

                };
            }
            return Json(data, JsonRequestBehavior.AllowGet);
        }
        /// <summary>
        /// Each visit draws new CAPTCHA text into the session and replaces the earlier text, so an
        /// image from an older page no longer matches. The posted date is kept in TempData for the
        /// next request.
        /// </summary>
        public ActionResult Ticket()
        {
            ViewBag.Title = "Ticket";
            ViewBag.stls = db.Stations.ToList();
            ViewBag.trainls = db.Trains.ToList();
            string date1 = Request["date"];
            TempData["date"] = date1;
            Session["CAPTCHA"] = GetRandomText();
            return View();
        }

        #region CAPTCHA
        /// <summary>
        /// Builds 6 characters, with j running from 0 to 5. For each one, 4 random bytes form an
        /// unsigned int, and its remainder by alphabets.Length picks the character, so the index
        /// always falls inside the string.
        /// </summary>
        private string GetRandomText()
        {
            StringBuilder randomText = new StringBuilder();
            string alphabets = "012345679ACEFGHKLMNPRSWXZabcdefghijkhlmnopqrstuvwxyz";
            using (RandomNumberGenerator r = RandomNumberGenerator.Create())
            {
                byte[] buffer = new byte[4];
                for (int j = 0; j <= 5; j++)
                {
                    r.GetBytes(buffer);
                    int index = (int)(BitConverter.ToUInt32(buffer, 0) % (uint)alphabets.Length);
                    randomText.Append(alphabets[index]);
                }
            }

            return randomText.ToString();
        }
        /// <summary>
        /// Measures the text on a throwaway 1x1 bitmap, because Graphics needs an image to measure
        /// against. The real bitmap is then 40 px wider and 20 px taller than the text, and drawing
        /// at (20, 10) leaves 20 px on each side and 10 px above and below. It reads
        /// Session["CAPTCHA"], so Ticket must have run in this session, or ToString throws on null.
        /// </summary>
        public FileResult GetCaptchaImage()
        {
            string captchString = Session["CAPTCHA"].ToString();
            System.Drawing.Image img = new Bitmap(1, 1);
            Graphics drawing = Graphics.FromImage(img);
            Font f = new Font("Arial", 15f);
            var textSize = drawing.MeasureString(captchString, f);
            img.Dispose();
            drawing.Dispose();
            img = new Bitmap((int)textSize.Width + 40, (int)textSize.Height + 20);
            drawing = Graphics.FromImage(img);
            System.Drawing.Color backColor = Color.SeaShell;
            System.Drawing.Color textColor = Color.Red;
            drawing.Clear(backColor);
            Brush textBrush = new SolidBrush(textColor);
            drawing.DrawString(captchString, f, textBrush, 20, 10);
            drawing.Save();
            f.Dispose();
            textBrush.Dispose();
            drawing.Dispose();
            // The PNG bytes are copied out with ToArray, so the returned file doesn't depend on
            // the bitmap, which is disposed next.
            MemoryStream ms = new MemoryStream();
            img.Save(ms, ImageFormat.Png);
            img.Dispose();
            return File(ms.ToArray(), "image/png");

        }


        #endregion

        #region Use of Custom CAPTCHA in ActionMethod.


        /// <summary>
        /// The comparison is exact and case-sensitive. On a mismatch the redirect runs Ticket
        /// again, which draws a new CAPTCHA.
        /// </summary>
        [HttpPost]
        public ActionResult CustomCaptcha(FormCollection form)
        {
            string clientCaptcha = form["clientCaptcha"];
            string captcha = Session["CAPTCHA"].ToString();
            if (!clientCaptcha.Equals(captcha))
            {
                ViewBag.ShowCAPTCHA = captcha;
                TempData["CaptchaError"] = "Sorry, please write exact text as written above.";
                return RedirectToAction("Ticket", "Home"); ;
            }
            else
            {


                String fromss = Request["from"];
                String td = Request["to"];
                var date = Request["date"];
                var train = Request["train"];
                // Every ticket gets the class "AC Sleep", whatever the form posted.
                var clas = "AC Sleep";
                TempData["date"] = date;

                // Find looks the train up by primary key using the posted name; its Seats value
                // bounds the seat search below.
                Train trai = db.Trains.Find(train);
                var trnseat = trai.Seats;
                if (trai.Seats < 1)
                {
                    TempData["ticketmsg"] = " There is no seats in train";
                    return RedirectToAction("Ticket", "Home");
                }

                else if (Session["login"] == null)
                {
                    TempData["ticketmsg"] = "Please  Login before reserving ticket";
                    return RedirectToAction("Ticket", "Home");
                }

                else
                {
                    var login = Session["login"];
                    string logi = login.ToString();
                    var c = new List<int>();
                    int a = 0;
                    int result = 0;
                    // Checks seats one by one from 1 to Seats, with one ManageSeats query per seat
                    // for this train and date. Free seats go into c, and taken ones are counted in
                    // a.
                    for (int i = 1; i <= trnseat; i++)
                    {
                        var ress = db.ManageSeats.Where(e => e.tname.Equals(train) && e.Seatnum==i && e.res_date.Equals(date));

             
                      if (ress.Count() == 0)
                       { c.Add(i); }
                       else { 
                       a++;}
                    }

                    if (a == 0)
                    {
                        result = 1;
                    }
                    // result ends as the last entry in c, which is the highest-numbered free seat.
                    // With 5 seats and seats 4 and 5 taken, c is [1, 2, 3] and seat 3 is booked.
                    foreach (int item in c)
                    {
                        result = item;
                    }

                    // An empty c means every seat from 1 to Seats already has a ManageSeats row
                    // for this date.
                    if (c.Count() == 0)
                    {

                        TempData["ticketmsg"] = "All seats reserved";
                        return RedirectToAction("Ticket", "Home");

                    }
                    else
                    {
                        // The Ticket and the ManageSeat row for the same train, date and seat are
                        // both added before the single SaveChanges, so Entity Framework writes
                        // them together.
                        Ticket ti = new Ticket();
                        ti.Tid = 3;
                        ti.Source = fromss;
                        ti.Dest = td;
                        ti.train = train;
                        ti.date = date;
                        ti.custmor = logi;
                        ti.Seat_Id = result;
                        ti.trainclass = clas;
                        db.Tickets.Add(ti);

                        {
                            // The ManageSeat row marks the seat taken only on res_date, so later
                            // searches skip it for this date but can still offer it on another
                            // date.
                            ManageSeat Manag = new ManageSeat();
                            Manag.Id = 1;
                            Manag.tname = train;
                            Manag.res_date = date;
                            Manag.Seatnum = result;

                            db.ManageSeats.Add(Manag);

                            db.SaveChanges();

                            TempData["ticketmsg"] = "Seat num  " + result + " is reserved!!!";
                            return RedirectToAction("Ticket", "Home");


                        }
                    }
                }
            }

        }
        #endregion


        //// contact section/////////////////////////////////////////
        public ActionResult Contact()
        {
            // Only the station list and title are set; the form posts to Cont.
            ViewBag.stls = db.Stations.ToList();
            ViewBag.Title = "Contact";
            return View();
        }
        /// <summary>
        /// Accepts only the email of a registered customer. The message goes to the site's own
        /// mailbox, with the sender's email appended to the subject.
        /// </summary>
        [HttpPost]
        public ActionResult Cont()
        {

            string name = Request["uname"];
            string email = Request["email"];
            string subject = Request["subject"];
            string message = Request["message"];
            TempData["name"] = name;
            TempData["mail"] = email;
            TempData["sub"] = subject;
            TempData["m"] = message;

            int i = email.IndexOf("@");
            int i1 = email.LastIndexOf(".");
            if (i < 1 || i1 < i + 2 || i1 + 2 >= email.Length)
            {
                TempData["msg"] = "Please enter a valid e-mail address i.e abc@gmail.com";
                return RedirectToAction("Contact", "Home");
            }
            //******** send //
            Customer send = db.Customers.Where(m => m.Email.Equals(email)).FirstOrDefault();
            if (send == null)
            {
                TempData["msg"] = "You don't Registered yet!!!!!! Please Register Yourself and give Correct Email!!! ";
                return RedirectToAction("Contact", "Home");
            }
            else
            {

                // SmtpHost, SmtpPort and SmtpSsl come from AppSettings, and int.Parse and
                // bool.Parse throw if a key is missing or malformed. That error, like a failed
                // send, lands in the catch, which writes to the console and redirects to Contact
                // with no message.
                try
                {
                    if (send != null)
                    {
                        //Send mail through the mail server that Web.config names
                        MailMessage msg = new MailMessage();
                        msg.From = new MailAddress("railway.desk@mail.example");
                        msg.To.Add("railway.desk@mail.example");
                        msg.Subject = subject + " Send by " + email;
                        msg.Body = message;
                        // With IsBodyHtml set, the user's message text is rendered as HTML by the
                        // receiving mail client.
                        msg.IsBodyHtml = true;

                        SmtpClient client = new SmtpClient();
                        client.Host = System.Configuration.ConfigurationManager.AppSettings["SmtpHost"];
                        client.Port = int.Parse(System.Configuration.ConfigurationManager.AppSettings["SmtpPort"]);
                        client.Credentials = new NetworkCredential("railway.desk@mail.example", "SMTP_PASSWORD_PLACEHOLDER");
                        client.EnableSsl = bool.Parse(System.Configuration.ConfigurationManager.AppSettings["SmtpSsl"]);
                        client.Send(msg);

                        TempData["msg"] = "Message sent!";
                        return RedirectToAction("Contact");
                    }
                    else
                    {
                        TempData["msg"] = "Email not exist!";
                        return RedirectToAction("Contact");
                    }

                }
                catch (Exception e)
                {
                    Console.WriteLine("{0} Exception caught.", e);
                    return RedirectToAction("contact");
                }
            }
        }
//****************************
        public ActionResult fpass()
        {
            ViewBag.stls = db.Stations.ToList();
            return View();

        }
        /// <summary>
        /// Looks the customer up by exact email and mails the stored Name and Password to that
        /// address; an unknown email gets "Email not exist!", and send or config errors redirect
        /// back to fpass without a message.
        /// </summary>
        [HttpPost]
        public ActionResult forgetpass()
        {

            string email = Request["Email"];


            int i = email.IndexOf("@");
            int i1 = email.LastIndexOf(".");
           
            if (i < 1 || i1 < i + 2 || i1 + 2 >= email.Length)
            {
               
                TempData["msg"] = "Please enter a valid e-mail address i.e abc@gmail.com";
                return RedirectToAction("fpass", "Home");
            }

            Customer send = db.Customers.Where(m => m.Email.Equals(email)).FirstOrDefault();
       
            try
            {
                
                if (send != null)
                {
                    //Send mail through the mail server that Web.config names
                    MailMessage msg = new MailMessage();
                    msg.From = new MailAddress("railway.desk@mail.example");
                    msg.To.Add(send.Email);
                    msg.Subject = "Your Password Details";
                    // The body joins the lines with <br/> tags, which render as line breaks
                    // because IsBodyHtml is set below.
                    msg.Body =  "Hi, " +
                        "<br/>Please check your Login Details" +
                        "<br/><br/>Your Username: " + send.Name +
                        "<br/><br/>Your Password: "+ send.Password + "<br/><br/>";
                   
                    msg.IsBodyHtml = true;

                    SmtpClient client = new SmtpClient();
                    client.Host = System.Configuration.ConfigurationManager.AppSettings["SmtpHost"];
                    client.Port = int.Parse(System.Configuration.ConfigurationManager.AppSettings["SmtpPort"]);
                    client.Credentials = new NetworkCredential("railway.desk@mail.example", "SMTP_PASSWORD_PLACEHOLDER");
                    client.EnableSsl = bool.Parse(System.Configuration.ConfigurationManager.AppSettings["SmtpSsl"]);
                    client.Send(msg);
                    TempData["msg"] = "Your Password details sent to your Email Account!";
                    return RedirectToAction("fpass");
                   
                }
                else
                {
                    TempData["msg"] = "Email not exist!";
                    return RedirectToAction("fpass");
                }

            }
            catch (Exception e)
            {
                Console.WriteLine("{0} Exception caught.", e);
                return RedirectToAction("fpass");
            }
        }
        }
    }
