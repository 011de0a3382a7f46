namespace myproject.Controllers {
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Web;
    using System.Web.Mvc;
    using myproject.Models;

    public class StaffController : Controller {
        private rmsEntities27 db = new rmsEntities27(); // connecting with the database.
         
        public ActionResult Staffindex() {
            ViewBag.Title = "Pakistan Railways";
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View(db.Announcements.ToList()); // return object of list to front-end(staffindex.cshtml).
        }

        [HttpPost]
        public ActionResult AddAnnouncements() { // post request for staff index to add announcements.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String titl = Request["title"]; // extract title from request.
            String desc = Request["descript"]; // extract description from request.
            if (titl.Length <= 4) { // chech if title length is less then 4.
                TempData["anmsg"] = "Please enter Correct Title!!!"; // store message in temporary data and return to the staff index.
                return RedirectToAction("Staffindex", "Staff");
            }
            if (desc.Length <= 10) { // chech if description length is less then 10.
                TempData["anmsg"] = "Enter atleast one line in Description!!!"; // store message in temporary data and return to the staff index.
                return RedirectToAction("Staffindex", "Staff");
            }
            Announcement a = new Announcement {
                Id = 1, // assigning values to Announcement class object.
                title = titl,
                Description = desc
            };
            db.Announcements.Add(a); // call the database.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("Staffindex", "Staff");
        }

        public ActionResult Fare() {
            ViewBag.Title = "Add Fare";
            ViewBag.trainls = db.Trains.ToList(); // call the train table from database in front end.
            ViewBag.stationls = db.Stations.ToList(); // call the station table from database in front end.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View();
        }

        public ActionResult Showfare() {
            ViewBag.Title = "Show Fare";
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View(db.Fares.ToList()); // call the fare table from database.
        }

        [HttpPost]
        public ActionResult addFare() { // post request for add fare page to add fare.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String from = Request["source"]; // extract source from request.
            String to = Request["dest"]; // extract dest from request.
            String cls = Request["Class"]; // extract Class from request.
            String trna = Request["tname"]; // extract train from request.
            String fa = Request["fareRate"]; // extract fareRate from request.
            TempData["fa"] = fa; // keep the entered fare for the form.
            if (from == "0") { // check source when it is empty or not.
                TempData["faremsg"] = "Please Select Departure!!!"; // store message in temporary data and return to the add fare .
                return RedirectToAction("Fare", "Staff");
            }
            if (to == "0") { // check destination when it is empty or not.
                TempData["faremsg"] = "Please Select Destination!!!"; // store message in temporary data and return to the add fare.
                return RedirectToAction("Fare", "Staff");
            }
            if (cls == "0") { // check class when it is empty or not.
                TempData["faremsg"] = "Please Select Class!!!"; // store message in temporary data and return to the add fare.
                return RedirectToAction("Fare", "Staff");
            }
            if (!IsDigitsOnly(fa)) { // chack fare when it is containing only digits.
                TempData["faremsg"] = "Enter Fare in digits!!!!"; // store message in temporary data and return to the add fare.
                return RedirectToAction("Fare", "Staff");
            }
            Fare s = db.Fares.FirstOrDefault(e => e.source.Equals(from) && e.dest.Equals(to) && e.Class.Equals(cls)); // check source, dest and class is already exit in Fare table.
            if (s!=null) { // check if fare already exists.
                TempData["faremsg"] = "Fare already added!!!"; // store message in temporary data and return to the add fare.
                return RedirectToAction("Fare", "Staff");
            }
            Fare f = new Fare { // assigning values to Fare class object.
              ReceiptId = 1,
              source = from,
              dest = to,
              Class = cls,
              fareRate =fa
            };
            db.Fares.Add(f); // call the database.
            db.SaveChanges(); // save object to the database.
            TempData["faremsg"] = "Fare Added Successfully!!!!"; // store message in temporary data and return to the add fare.
            return RedirectToAction("Fare", "Staff");
        }
        private bool IsDigitsOnly(string str) {
            foreach (char c in str) {
                if (c < '0' || c > '9') // chack value when it contains digits only.
                    return false;
            }
            return true; // if true then string only consist of digits.
        }
        [HttpPost]
        public ActionResult Updatefare(Fare f) { // post request for update fare page to update fare.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            if (!IsDigitsOnly(f.fareRate)) { // chack fare when it is containing only digits.
                TempData["ufaremsg"] = "Enter Fare in digits!!!!"; // store message in temporary data and return to the update fare.
                return RedirectToAction("Updatefare", "Staff", new { id = f.ReceiptId });
            }
            Fare s = db.Fares.FirstOrDefault(e => e.source.Equals(f.source) && e.dest.Equals(f.dest) && e.Class.Equals(f.Class) && e.ReceiptId != f.ReceiptId); // check source, dest and class is already exit in another Fare row.
            if (s != null) { // check if fare already exists.
                TempData["ufaremsg"] = "Fare already added!!!"; // store message in temporary data and return to the add fare.
                return RedirectToAction("Updatefare", "Staff", new { id = f.ReceiptId });
            }
            db.Entry(f).State = System.Data.EntityState.Modified; // update the fare if modified.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("showfare");
        }
        public ActionResult Updatefare(int id = 0) { // get request for fare page when staff click on update fare.
            ViewBag.Title = "Update Fare";
            ViewBag.trainls = db.Trains.ToList(); // call the train table from database in front end.
            ViewBag.stationls = db.Stations.ToList(); // call the station table from database in front end.
            Fare f = db.Fares.Find(id); // check id when it is found in Fare table.
            if (f == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return View(f); // return object (of Fare class) to the update fare page(front-end).
        }
        public ActionResult Deletefare(int id = 0) { // get request for deletefare.cshtml when staff click on delete fare.
            ViewBag.Title = "Delete Fare";
            Fare f = db.Fares.Find(id); // check id when it is found in Fare table.
            if (f == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return View(f); // return object (of Fare class) to the delete fare page(front-end).
        }

        [HttpPost]
        public ActionResult delfare(Fare f) { // post request for delete fare page to delete fare.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String i = Request["trname"];
            int idcntr = int.Parse(i);
            Fare s = db.Fares.Find(idcntr); //  check id when it is found in Fare table.
            db.Fares.Remove(s); // delete the fare.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("showfare"); // redirect to the show fare page.
        }


        public ActionResult Seats() {
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            ViewBag.Title = "Add Seats";
            ViewBag.stls = db.Stations.ToList(); // call the station table from database in front end.
            ViewBag.trainls = db.Trains.ToList(); // call the train table from database in front end.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View();
        }
        public ActionResult Showseats() {
            ViewBag.Title = "Show Seats";
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View(db.Tickets.ToList()); // call the Ticket table from database.
        }
        public ActionResult Soldseats() {
            ViewBag.Title = "Sold Seats";
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View(db.Soldtickets.ToList()); // call the Soldticket table from database.
        }

        [HttpPost]
        public ActionResult addSeats() { // post request for add seats page to add seats.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String from = Request["from"]; // extract from from request.
            String to = Request["to"]; // extract to from request.
            String trainclass = Request["trainclass"]; // extract trainclass from request.
            String train = Request["train"]; // extract train from request.
            String seat = Request["Seat_Id"]; // extract seat from request.
            string dat = Request["date"]; // extract date from request.
            string cst = Request["custmor"]; // extract custmor from request.
            TempData["cust"] = cst; // keep the entered customer for the form.
            TempData["seat"] = seat; // keep the entered seat for the form.
            TempData["dat"] = dat; // keep the entered date for the form.
            int s;
            if (!int.TryParse(seat, out s)) { // check seat when it is containing only digits.
                TempData["seatmsg"] = "Enter Seat in digits!!!!"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            if (train == "0") { // check train when it is empty or not.
                TempData["seatmsg"] = "Please Select Train!!!"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            if (from == "0") { // check source when it is empty or not.
                TempData["seatmsg"] = "Please Select Departure!!!"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            if (to == "0") { // check destination when it is empty or not.
                TempData["seatmsg"] = "Please Select Destination!!!"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            if (trainclass == "0") { // check trainclass when it is empty or not.
                TempData["seatmsg"] = "Please Select Class!!!"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            Train tr = db.Trains.Find(train); // check id when it is found in Train table.
            if (tr.Seats < 1) { // check seats when it is less then 1 it means that all seats are sold.
                TempData["seatmsg"] = " There is no seats in train"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            int s1 = 0;
            foreach (ManageSeat e5 in db.ManageSeats.ToList()) { // count reservations of this seat on this date.
                if (e5.tname.Equals(train)) { // check traiin in manageseats when it is already exist or not.
                    if (e5.Seatnum.Equals(s) && e5.res_date.Equals(dat)) {
                        s1 = s1 + 1; // increment s1 val to 1.
                    }
                }
            }
            if (s1 != 0) { // if seat is already reserved.
                TempData["seatmsg"] = " Seat Already Added!!"; // store message in temporary data and return to the seat.
                return RedirectToAction("Seats", "Staff");
            }
            else {
                Soldticket ol = new Soldticket {
                    Id = 1, // assigning values to Soldticket class object.
                    Source = from,
                    Dest = to,
                    train_class = trainclass,
                    custmor = cst,
                    train = train,
                    Seat_Id = s,
                    date = dat
                };
                db.Soldtickets.Add(ol); // call the database.
                db.SaveChanges(); // save object to the database.
                ManageSeat m = new ManageSeat { // assigning values to ManageSeat class object.
                    Id = 1,
                    tname = train,
                    res_date = dat,
                    Seatnum = s
                };
                db.ManageSeats.Add(m); // call the database.
                db.SaveChanges(); // save object to the database.
                TempData["seatmsg"] = "Seat Added Successfully!!!!"; 
                return RedirectToAction("Seats", "Staff");
            }
        }
        [HttpPost]
        public ActionResult updatest(Ticket t) { // post request for seats page to update seats.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            if (!IsDigitsOnly(t.Seat_Id.ToString())) { // chack total_seat when it is containing  only digits.
                TempData["useatmsg"] = "Enter Seat in digits!!!!"; // store message in temporary data and return to the Update seat .
                return RedirectToAction("Updateseat", "Staff", new { id = t.Tid });
            }
            db.Entry(t).State = System.Data.EntityState.Modified; // update the seat if modified.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("showseats");
        }

        public ActionResult Updateseat(int id = 0) { // get request for seats page when staff click on update seats.
            ViewBag.Title = "Update Seat";
            ViewBag.trainls = db.Trains.ToList(); // call the train table from database in front end.
            ViewBag.stationls = db.Stations.ToList(); // call the station table from database in front end.
            Ticket t = db.Tickets.Find(id); // check id when it is found in Ticket table.
            if (t == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return View(t); // return object (of Ticket class) to the update seat page(front-end).
        }
        public ActionResult Deleteseat(int id = 0) { // get request for deleteseat.cshtml when staff click on delete seat.
            ViewBag.Title = "Delete Seat";
            Ticket t = db.Tickets.Find(id); // check id when it is found in Ticket table.
            if (t == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return View(t); // return object (of Ticket class) to the delete seat page(front-end).
        }
        [HttpPost]
        public ActionResult delseat(Ticket t) { // post request for delete seat page to delete seat.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String i = Request["trname"];
            int idcntr = int.Parse(i);
            Ticket tr = db.Tickets.Find(idcntr); //  check id when it is found in Ticket table.
            ManageSeat s = db.ManageSeats.FirstOrDefault(e => e.tname.Equals(tr.train) && e.Seatnum.Equals(tr.Seat_Id) && e.res_date.Equals(tr.date)); // check tain, seatnum and res_date is already exit in ManageSeats table.
            db.ManageSeats.Remove(s); // delete the manageseats entry.
            db.Tickets.Remove(tr); // delete the ticket.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("showseats");
        }
        public ActionResult Confirmseat(int id = 0) { // get request for add confirmseat when staff click on confirm seat.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            Ticket tr = db.Tickets.Find(id); // check id when it is found in Ticket table.
            if (tr == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            Soldticket s = new Soldticket { // assigning values to Soldticket class object.
                Id = 1,
                Source = tr.Source,
                Dest = tr.Dest,
                train = tr.train,
                Seat_Id = tr.Seat_Id,
                train_class = tr.trainclass,
                date = tr.date,
                custmor = tr.custmor
            };
            db.Soldtickets.Add(s); // call the database.
            db.SaveChanges(); // save object to the database.
            db.Tickets.Remove(tr); // delete the ticket.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("Showseats", "Staff");
        }

        [HttpPost]
        public ActionResult updatesold(Soldticket t) { // post request for seats page to update seats.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            if (!IsDigitsOnly(t.Seat_Id.ToString())) { // chack total_seat when it is containing  only digits.
                TempData["useatmsg"] = "Enter Seat in digits!!!!"; // store message in temporary data and return to the Update seat.
                return RedirectToAction("Updatesold", "Staff", new { id = t.Id });
            }
            db.Entry(t).State = System.Data.EntityState.Modified; // update the Soldticket if modified.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("Soldseats");
        }
        public ActionResult Updatesold(int id = 0) { // get request for seats page when staff click on update seats.
            ViewBag.Title = "Update Seat";
            ViewBag.trainls = db.Trains.ToList(); // call the train table from database in front end.
            ViewBag.stationls = db.Stations.ToList(); // call the station table from database in front end.
            Soldticket t = db.Soldtickets.Find(id); // check id when it is found in Soldticket table.
            if (t == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return View(t); // return object (of Soldticket class) to the update seat page(front-end).
        }
        public ActionResult Deletesold(int id = 0) { // get request for deletesold.cshtml when staff click on delete sold.
            ViewBag.Title = "Delete Seat";
            Soldticket t = db.Soldtickets.Find(id); // check id when it is found in Soldticket table.
            if (t == null) {
                return HttpNotFound(); // if not then not found the page.
            }
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return View(t); // return object (of Soldticket class) to the delete seat page(front-end).
        }
        [HttpPost]
        public ActionResult delsold(Soldticket t) { // post request for delete sold page to delete seat.
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String i = Request["trname"];
            int idcntr = int.Parse(i);
            Soldticket tr = db.Soldtickets.Find(idcntr);  //  check id when it is found in Soldticket table.
            db.Soldtickets.Remove(tr); // delete the sold ticket.
            db.SaveChanges(); // save object to the database.
            return RedirectToAction("Soldseats");
        }

        public ActionResult Pass() {
            ViewBag.Title = "Change Password";
            ViewBag.stls = db.Stations.ToList(); // call the station table from database in front end
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            return this.View();
        }

        [HttpPost]
        [ValidateAntiForgeryToken]
        public ActionResult upuser() {
            if (Session["login"] == null) { // check user when it is logined or not.
                return RedirectToAction("Login", "Home");
            }
            String unm = Request["Username"];// extract Username from request.
            String pass = Request["Password"];// extract Password from request.
            String repass = Request["rPassword"];// extract rePassword from request.
            String s = Session["login"].ToString(); // take the logged-in user from session and convert to string.
            if (s != unm) { // chech if username is not  equal to s.
                TempData["upassmsg"] = "Please Enter Correct Username!!!"; // store message in temporary data and return to the change password page.
                return RedirectToAction("Pass", "Staff");
            }

            if (pass.Length < 4) { // chech if password length is less then 4.
                TempData["upassmsg"] = "Please Enter atleast 4 digits in password field!!!"; // store message in temporary data and return to the change password page.
                return RedirectToAction("Pass", "Staff");
            }
            if (pass!= repass) { // chech if password is matched with repassword.
                TempData["upassmsg"] = "Please enter same password!!!"; // store message in temporary data and return to the change password page.
                return RedirectToAction("Pass", "Staff");
            }
            User u = db.Users.First(x => x.Username == unm); // the logged-in user's row.
            u.Password = pass; // change its password.
            db.SaveChanges(); // save object to the database.
            TempData["upassmsg"] = "Password Successfully Changed!! "; // store message in temporary data and return to the change password page.
            return RedirectToAction("Pass", "Home");
        }
    }
}
