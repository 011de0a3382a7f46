/*
 * Handles the administrator's pages for staff, trains, stations, announcements and train
 * schedules, plus a JSON ticket report and JSON announcement deletion. Every action reads and
 * writes through one entity context held in a field. Most actions send the user to Home/Login when
 * Session["login"] is null. Form posts check the input, put a message in TempData, and redirect
 * back to the matching form page; only valid input is saved. Get actions that take an id look the
 * record up first and return 404 if it is missing, and only then check the session.
 */
using myproject.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using System.Web.UI;

namespace myproject.Controllers
{
    public class AdminController : Controller
    {
        /// <summary>
        /// One context is created per controller instance and shared by all its actions; Dispose
        /// releases it when the controller is disposed.
        /// </summary>
        private rmsEntities27 db = new rmsEntities27();
       
        /// <summary>
        /// Shows the admin home page with up to three announcements.
        /// </summary>
        public ActionResult Homeindex()
        {

            ViewBag.Title = "Pakistan Railways";
            
            // The first three announcements in the order the query returns them are kept. i goes
            // 0, 1, 2 while adding, so with five rows the first three are added and the last two
            // are skipped.
            List<Announcement> an = new List<Announcement>();
            int i = 0;
            foreach(var announce in db.Announcements.ToList())
            {
                if(i <= 2)
                {
                    an.Add(announce);
                    i++;
                }
            }
            // All announcements are loaded before this session check, so the query runs even for a
            // visitor who is then redirected to the login page.
            if(Session["login"] == null)
                return RedirectToAction("Login", "Home");
           return View(an); 
        }
        public ActionResult Report()
        {
            ViewBag.Title = "Report";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View();
        }

        /// <summary>
        /// Returns the tickets whose date equals fid, wrapped as { fare = tickets }, as JSON that
        /// GET requests may read.
        /// </summary>
        public JsonResult getReport(string fid)
        {
            var temp = (object)null;
            try
            {
                
                // Where builds a query filtered on the ticket date; the matching rows are
                // serialized as the fare value when the JSON result is written.
                var name = db.Tickets.Where(e => e.date.Equals(fid));
                temp = new { fare = name };
            }
            catch (Exception)
            {

                // When an exception is caught here, fare is an empty string, so the caller gets {
                // fare: "" } and not an error response.
                temp = new { fare = "" };
            }
            return Json(temp, JsonRequestBehavior.AllowGet);
        }

       public ActionResult Addstaff()
        {
            ViewBag.Title = "Add Staff";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View();
        } 

        public ActionResult Viewstaff()
        {
            ViewBag.Title = "View Staff";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var e = db.Employees.ToList();

            return View(e);
        }

        /// <summary>
        /// Adds an employee and then a login row for them, after a chain of checks where the first
        /// failure redirects back to Addstaff with its message in TempData["astaffmsg"].
        /// </summary>
        [HttpPost]
        public ActionResult create(Employee emp)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            // The posted values are put in TempData, which lasts through one redirect, so the next
            // request can read them after a failed check.
            TempData["eid"] = emp.Emp_id;
            TempData["n"] = emp.EmpName;
            TempData["adr"] = emp.Address;
            TempData["ph"] = emp.Phone;
            TempData["d"] = emp.Date_joined;
            // The checks run in this order: the Emp_id is not already used, the name is longer
            // than 3 characters, the phone is longer than 10 characters, the phone has only
            // digits, and a gender is chosen. For example, a 10-digit phone fails the length
            // check, while 11 digits pass it and go on to the digit check.
            var e = db.Employees.Find(emp.Emp_id);
            if (e != null)
            {
                TempData["astaffmsg"] = "Employee Already Exists with this id!!";               
            return RedirectToAction("Addstaff", "Admin");
            }
            else if(emp.EmpName.Length<=3)
            {
                TempData["astaffmsg"] = "Please enter Full Name!!!";               
            return RedirectToAction("Addstaff", "Admin");
            }
            else if (emp.Phone.Length <= 10)
            {
                TempData["astaffmsg"] = "Please enter correct phone number (atleast 10 num)!!!";
                return RedirectToAction("Addstaff", "Admin");
            }
            else if(!IsDigitsOnly(emp.Phone)){ 
                TempData["astaffmsg"] = "Please enter numbers in phone field!!!!";           
            return RedirectToAction("Addstaff", "Admin");
            }
            else if(emp.Gender == null)
            {
                TempData["astaffmsg"] = "Please choose Gender!!!!";
                return RedirectToAction("Addstaff", "Admin");
            }
            // The employee is saved first, so the login row below is added only after the employee
            // insert has gone through.
            db.Employees.Add(emp);
            db.SaveChanges();
            // The login row gets the employee's name as Username and the role "staff"; removeStaff
            // later finds this row by matching that name.
            User u = new User { Id = 1, Username = emp.EmpName, Password = "123", Role = "staff" };
            db.Users.Add(u);
            db.SaveChanges();
            TempData["astaffmsg"] = "Employee Added!!!!";
            return RedirectToAction("Addstaff", "Admin");
        }
        /// <summary>
        /// Returns true only when every character is an ASCII digit 0 to 9. For example, "12a"
        /// fails at 'a'. An empty string returns true, but create and Updatestaff only call this
        /// after the length check has passed.
        /// </summary>
        bool IsDigitsOnly(string str)
        {
            foreach (char c in str)
            {
                if (c < '0' || c > '9')
                    return false;
            }

            return true;
        }    
        /// <summary>
        /// Handles the edit form post, under the action name "updatestaff". It runs the same name,
        /// phone and gender checks as create, but not the duplicate-id check, and on failure
        /// redirects to the GET Updatestaff for the same Emp_id.
        /// </summary>
        [ActionName("updatestaff")]
        [HttpPost]
        public ActionResult Updatestaff(Employee emp)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            if (emp.EmpName.Length <= 3)
            {
                TempData["ustaffmsg"] = "Please enter Full Name!!!";
                return RedirectToAction("Updatestaff", "Admin", new { id = emp.Emp_id });
            }
            else if (emp.Phone.Length <= 10)
            {
                TempData["ustaffmsg"] = "Please enter correct phone number!!!";
                return RedirectToAction("Updatestaff", "Admin", new { id = emp.Emp_id });
            }
            else if (!IsDigitsOnly(emp.Phone))
            {
                TempData["ustaffmsg"] = "Please enter numbers in phone field!!!!";
                return RedirectToAction("Updatestaff", "Admin", new { id = emp.Emp_id });
            }
            else if (emp.Gender == null)
            {
                TempData["ustaffmsg"] = "Please choose Gender!!!!";
                return RedirectToAction("Updatestaff", "Admin", new { id = emp.Emp_id });
            }

            // Marking the entry Modified attaches the posted employee and makes SaveChanges write
            // all of its properties to the row with that key.
            db.Entry(emp).State = System.Data.EntityState.Modified;
            db.SaveChanges();
            return RedirectToAction("viewstaff");
            
        }

        /// <summary>
        /// Deletes the employee named in the "emp" form field, together with the login row whose
        /// Username matches that employee's name.
        /// </summary>
        [HttpPost]
        public ActionResult removeStaff()
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            // The key comes from the raw request field, not from model binding.
            var str = Request["emp"];
            var e = db.Employees.Find(str);
            string name = e.EmpName;
            var f = 0;
            // f ends up with the Id of the last user whose Username equals the employee name. If
            // none match, f stays 0.
            foreach (var user in db.Users.ToList())
            {
                if (user.Username.Equals(name))
                    f = user.Id;

            }
            // The employee removal and the user removal are saved together by the single
            // SaveChanges below.
            db.Employees.Remove(e);
            
                var u = db.Users.Find(f);
                if (u != null)
                    db.Users.Remove(u);
                db.SaveChanges();
                return RedirectToAction("viewstaff");            
            
        }
        /// <summary>
        /// Shows the delete confirmation for an employee. An unknown or missing id returns 404
        /// before the session is checked.
        /// </summary>
        public ActionResult Deletestaff(string id = null)
        {
            ViewBag.Title = "Delete Staff";
            Employee emp = db.Employees.Find(id);
            if (emp == null)
            {
                return HttpNotFound();
            }
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View(emp);
           
        }


        /// <summary>
        /// Loads the employee form for editing. The 404 check comes before the login check, as in
        /// the other lookup pages.
        /// </summary>
        public ActionResult Updatestaff(string id = null)
        {
            ViewBag.Title = "Update Staff";
            Employee emp = db.Employees.Find(id);
            if (emp == null)
            {
                return HttpNotFound();
            }
             if (Session["login"] == null)
                 return RedirectToAction("Login", "Home");
             return View(emp);
        }

        public ActionResult Announce()
        {
            ViewBag.Title = "Announcements";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var announcements = db.Announcements.ToList();
            return View(announcements);
        }
        /// <summary>
        /// Adds an announcement from the "title" and "descript" form fields. The title must be
        /// longer than 4 characters and the description longer than 10, so a 5-character title
        /// passes. Every outcome redirects to Homeindex, with an error in TempData["anmsg"] when a
        /// check fails.
        /// </summary>
        [HttpPost]
        public ActionResult AddAnnouncements()
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var title = Request["title"];
            var desc = Request["descript"];
            if (title.Length <= 4)
            {
                TempData["anmsg"] = "Please enter Correct Title!!!";
                return RedirectToAction("Homeindex", "Admin");
            }
            else if (desc.Length <= 10)
            {
                TempData["anmsg"] = "Enter atleast one line in Description!!!";
                return RedirectToAction("Homeindex", "Admin");
            }
            else { 
            Announcement a = new Announcement { Id = 1, title = title, Description = desc };
            db.Announcements.Add(a);
            db.SaveChanges();
            return RedirectToAction("Homeindex","Admin");
            }
        }

        /// <summary>
        /// Deletes an announcement by id for an AJAX call that must send an anti-forgery token, and
        /// answers with { success } JSON. It returns success false without acting when there is no
        /// session.
        /// </summary>
        [HttpPost]
        [ValidateAntiForgeryToken]
        public JsonResult deleteAnc(string id)
          {
              if (Session["login"] == null)
                  return Json(new { success = false });
              var temp = (object)null;
              var success = false;
              try
              { 
                  // A non-numeric id makes int.Parse throw. The catch below turns that, or any
                  // failure in Remove or SaveChanges, into success false.
                  int i = int.Parse(id);
                  var anc = db.Announcements.Find(i);
                  db.Announcements.Remove(anc);
                  db.SaveChanges();
                  success = true;
                  temp = new { success = success };
              }
              catch (Exception e)
              {
                  // The exception is written to the console, and the caller sees only the false
                  // flag.
                  Console.WriteLine(e);
                  success = false;
                  temp = new { success = success };
              }
              return Json(temp, JsonRequestBehavior.AllowGet);
          }

        public ActionResult Addtrain()
        {
            ViewBag.Title = "Add Train";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View();
        }
        public ActionResult viewtrain()
        {
            ViewBag.Title = "View Train";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var t = db.Trains.ToList();
            return View(t);
        }
        /// <summary>
        /// Adds a train. The checks run only when model binding found the posted values valid;
        /// otherwise the form is shown again with the posted train.
        /// </summary>
        [HttpPost]
        
        public ActionResult Addtrain(Train t)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            if (ModelState.IsValid)
            {
                // Find uses train_name as the key, so two trains cannot share a name.
                var tr = db.Trains.Find(t.train_name);
                if (tr != null)
                {
                    TempData["atrainmsg"] = "Train  Already Exists!!";               
            return RedirectToAction("Addtrain", "Admin");
                }
                else if(t.train_name.Length <= 3)
                {
                    TempData["atrainmsg"] = "Please enter Correct Name!!!";                
            return RedirectToAction("Addtrain", "Admin");
                }
                else if (t.Seats <= 99)
                {
                    // Seats must be between 100 and 200 inclusive. For example, 99 and 201 are
                    // rejected, while 100 and 200 pass.
                    TempData["atrainmsg"] = "Please enter atleast 100 Seats!!!";
                    return RedirectToAction("Addtrain", "Admin");
                }
                else if (t.Seats >= 201)
                {
                    TempData["atrainmsg"] = "Please enter atmost 200 Seats!!!";
                    return RedirectToAction("Addtrain", "Admin");
                }

                    // Save happens only after every check has passed, and then the train list is
                    // shown.
                    db.Trains.Add(t);                
                    db.SaveChanges();
                    return RedirectToAction("viewtrain");
            }

            return View(t);
        }
        public ActionResult Deltrain(string id = null)
        {
            ViewBag.Title = "Delete Train";
            Train t = db.Trains.Find(id);
            if (t == null)
            {
                return HttpNotFound();
            }
             if (Session["login"] == null)
                 return RedirectToAction("Login", "Home");
             return View(t);
        }

        /// <summary>
        /// Deletes the train named in the "trname" form field. The bound Train parameter is not
        /// used.
        /// </summary>
        [HttpPost]
        public ActionResult deltr(Train t)        
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var s = Request["trname"];
            var tr = db.Trains.Find(s);



            // Tickets and then schedule rows naming this train are removed before the train
            // itself, each with its own SaveChanges. The loops go over lists loaded with ToList,
            // so removing rows does not change the collection being looped over.
            foreach (var tk in db.Tickets.ToList())
            {
                if (tk.train.Equals(s))
                {
                    var ticket = db.Tickets.Find(tk.Tid);
                    db.Tickets.Remove(ticket);
                    db.SaveChanges();
                }
            }
            foreach (var tk in db.Times.ToList())
            {
                if (tk.tname.Equals(s))
                {
                    var time = db.Times.Find(tk.Id);
                    db.Times.Remove(time);
                    db.SaveChanges();
                }
            }
            db.Trains.Remove(tr);
                db.SaveChanges();
                return RedirectToAction("viewtrain");
            
        }
        /// <summary>
        /// Saves an edited train after the same name and 100 to 200 seat checks as Addtrain, and
        /// redirects to the edit page with TempData["utrainmsg"] when a check fails.
        /// </summary>
        [HttpPost]
        public ActionResult Updatetrain(Train t)
        {       
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            if (t.train_name.Length <= 3)
            {
                TempData["utrainmsg"] = "Please enter Correct Name!!!";
                return RedirectToAction("Updatetrain", "Admin", new { id = t.train_name });
            }
            else if(t.Seats <= 99)
            {
                TempData["utrainmsg"] = "Please enter atleast 100 Seats!!!";
                return RedirectToAction("Updatetrain", "Admin", new { id = t.train_name });
            }
            else if(t.Seats >= 201)
            {
                TempData["utrainmsg"] = "Please enter atmost 200 Seats!!!";
                return RedirectToAction("Updatetrain", "Admin", new { id = t.train_name });
            }
                db.Entry(t).State = System.Data.EntityState.Modified;
                db.SaveChanges();
                return RedirectToAction("viewtrain");
           
        }

        /// <summary>
        /// Loads a train by name for the edit form, or returns 404.
        /// </summary>
        public ActionResult Updatetrain(string id = null)
        {
            ViewBag.Title = "Update Train";
            Train t = db.Trains.Find(id);
            if (t == null)
            {
                return HttpNotFound();
            }
             if (Session["login"] == null)
                 return RedirectToAction("Login", "Home");
             return View(t);
        }
        

        public ActionResult Addstat()
        {
            ViewBag.Title = "Add Station";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View();
        }
          public ActionResult Viewstat()
        {
            ViewBag.Title = "View Station";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var s = db.Stations.ToList();

            return View(s);
        }
        /// <summary>
        /// Adds a station keyed by St_name. It rejects a name that is already used or that has 3 or
        /// fewer characters, and redirects to Addstat with the message in TempData["astatmsg"].
        /// </summary>
        [HttpPost]
        public ActionResult Addst(Station t)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var tr = t.St_name;
            var ids = db.Stations.Find(t.St_name);
            // The name and platform count are put in TempData so the next request after a failed
            // check can read them.
            TempData["stname"] = t.St_name;
            TempData["p"] = t.noOfPlatform;
            if (ids != null)
            {
                TempData["astatmsg"] = "Station Already Exists!!";                
            return RedirectToAction("Addstat", "Admin");
            }
            else if(t.St_name.Length <= 3)
            {
                TempData["astatmsg"] = "Please enter Correct Name!!!";               
            return RedirectToAction("Addstat", "Admin");
            }
            db.Stations.Add(t);
            db.SaveChanges();
            return RedirectToAction("viewstat");

        }

        /// <summary>
        /// Saves an edited station when its name is longer than 3 characters. Otherwise it
        /// redirects to the edit page for the same St_name.
        /// </summary>
        [HttpPost]
        public ActionResult Updatestat(Station t)
        {            
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            if (t.St_name.Length <= 3)
            {
                TempData["ustatmsg"] = "Please enter Correct Name!!!";
                return RedirectToAction("Updatestat", "Admin", new { id = t.St_name });
            }

            db.Entry(t).State = System.Data.EntityState.Modified;
            db.SaveChanges();
            return RedirectToAction("viewstat");
            
        }

        public ActionResult Updatestat(string id = null)
        {
            ViewBag.Title = "Update Station";
            Station t = db.Stations.Find(id);
            if (t == null)
            {
                return HttpNotFound();
            }
            if(Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View(t); 
        }

        public ActionResult Delstat(string id = null)
        {
            ViewBag.Title = "Delete Station";
            Station t = db.Stations.Find(id);
            if (t == null)
            {
                return HttpNotFound();
            }
             if (Session["login"] == null)
                 return RedirectToAction("Login", "Home");
             return View(t);
        }

        /// <summary>
        /// Deletes the station named in the "stname" form field, after first removing the rows that
        /// refer to it.
        /// </summary>
        [HttpPost]
        public ActionResult delst(Station t)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var s = Request["stname"];
            var st = db.Stations.Find(s);



            // A fare is removed when its source or its dest equals the station name. Each removal
            // is saved straight away.
            foreach (var fr in db.Fares.ToList())
            {
                if (fr.source.Equals(s))
                {
                    var f = db.Fares.Find(fr.ReceiptId);
                    db.Fares.Remove(f);
                    db.SaveChanges();
                }
                if (fr.dest.Equals(s))
                {
                    var f = db.Fares.Find(fr.ReceiptId);
                    db.Fares.Remove(f);
                    db.SaveChanges();
                }
            }
            // Tickets that start or end at the station are removed the same way, using the Source
            // and Dest fields.
            foreach(var tk in db.Tickets.ToList())
            {
                if(tk.Source.Equals(s))
                {
                    var ticket = db.Tickets.Find(tk.Tid);
                    db.Tickets.Remove(ticket);
                    db.SaveChanges();
                }
                if (tk.Dest.Equals(s))
                {
                    var ticket = db.Tickets.Find(tk.Tid);
                    db.Tickets.Remove(ticket);
                    db.SaveChanges();
                }

            }
            // Schedule rows for this station are removed last, before the station itself.
            foreach (var tk in db.Times.ToList())
            {
                if (tk.stn_name.Equals(s))
                {
                    var time = db.Times.Find(tk.Id);
                    db.Times.Remove(time);
                    db.SaveChanges();
                }
            }
            // The station row is removed only after the fare, ticket and schedule rows naming it
            // have been removed and saved.
            db.Stations.Remove(st);
            db.SaveChanges();
            return RedirectToAction("viewstat");
            
        }
        public ActionResult viewSchedule()
        {
            ViewBag.Title = "View Schedule";
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var s = db.Times.ToList();

            return View(s);
    }
        /// <summary>
        /// Shows the add-schedule form with the full train and station lists in ViewBag. The lists
        /// are loaded before the session check.
        /// </summary>
        public ActionResult Trainschedule()
        {
            ViewBag.Title = "Add Schedule";
            ViewBag.trainls = db.Trains.ToList();
            ViewBag.stationls = db.Stations.ToList();

            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View();
        }

        /// <summary>
        /// Adds a schedule row for a train at a station. The checks run in order, and the first
        /// failure redirects back with its message in TempData["schedulemsg"]; success also
        /// redirects back, with a success message.
        /// </summary>
        [HttpPost]
        public ActionResult Trainschedule(Time t)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            TempData["at"] = t.Ariv_time;
            TempData["dt"] = t.Depart_time;
            // A tname or stn_name of "0" is treated as nothing chosen.
            if (t.tname == "0")
            {
                TempData["schedulemsg"] = "Please Select Train!!!";
                return RedirectToAction("Trainschedule", "Admin");
            }
            else if (t.stn_name == "0")
            {
                TempData["schedulemsg"] = "Please Select Station!!!";
                return RedirectToAction("Trainschedule", "Admin");
            }
            else if(t.Ariv_time.Length <= 4)
            {
                // A time must be at least 5 characters long. For example, "17:00" passes, but
                // "9:00", at 4 characters, is rejected. Only the length is checked, not the
                // format.
                TempData["schedulemsg"] = "Please enter time in this format (17:00)!!!";
                return RedirectToAction("Trainschedule", "Admin");
            }
            else if (t.Depart_time.Length <= 4)
            {
                TempData["schedulemsg"] = "Please enter time in this format (17:00)!!!";
                return RedirectToAction("Trainschedule", "Admin");
            }
            // Only one schedule row is allowed per train and station pair. The query looks for an
            // existing row with both the same tname and the same stn_name.
            var tr = db.Times.Where(e => e.tname.Equals(t.tname) && e.stn_name.Equals(t.stn_name)).FirstOrDefault();
            if (tr != null)
            {
                TempData["schedulemsg"] = "Schedule already added for this train!!!";
                return RedirectToAction("Trainschedule", "Admin");
            }
            db.Times.Add(t);
            db.SaveChanges();
            TempData["schedulemsg"] = "Schedule Successfully added!!!";
            return RedirectToAction("Trainschedule", "Admin");
        }

        /// <summary>
        /// Shows the delete confirmation for a schedule row by its integer Id. The default 0 is
        /// passed to Find like any other id, and no match gives 404.
        /// </summary>
        public ActionResult Delschedule(int id=0)
        {
            ViewBag.Title = "Delete Schedule";
            Time t = db.Times.Find(id);
            if (t == null)
            {
                return HttpNotFound();
            }
             if (Session["login"] == null)
                 return RedirectToAction("Login", "Home");
             return View(t);
        }
        /// <summary>
        /// Deletes a schedule row whose Id comes from the "trname" form field. int.Parse throws if
        /// that field is not numeric, and the bound Time is not used.
        /// </summary>
        [HttpPost]
        public ActionResult Delschedule(Time t)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            var tid = Request["trname"];
            int i = int.Parse(tid);

            var time = db.Times.Find(i);
            db.Times.Remove(time);
            db.SaveChanges();
            return RedirectToAction("Viewschedule");

        }

        /// <summary>
        /// Saves an edited schedule row after the two time-length checks and a duplicate check. On
        /// failure it redirects to the edit page with TempData["uschedulemsg"].
        /// </summary>
        [HttpPost]
        public ActionResult Updateschedule(Time t)
        {
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            
            if (t.Ariv_time.Length <= 4)
            {
                TempData["uschedulemsg"] = "Please enter time in this format (17:00)!!!";
                return RedirectToAction("Updateschedule", "Admin", new { id = t.Id });
            }
            else if (t.Depart_time.Length <= 4)
            {
                TempData["uschedulemsg"] = "Please enter time in this format (17:00)!!!";
                return RedirectToAction("Updateschedule", "Admin", new { id = t.Id });
            }
            // Rows with the same Id are left out, so saving a row with its own train and station
            // unchanged does not count as a duplicate. Another row with the same pair does.
            var tr = db.Times.Where(e => e.tname.Equals(t.tname) && e.stn_name.Equals(t.stn_name) && e.Id != t.Id).FirstOrDefault();
            if (tr != null)
            {
                TempData["uschedulemsg"] = "Schedule already added!!!";
                return RedirectToAction("Updateschedule", "Admin", new { id = t.Id });
            }

            // The posted schedule is attached as Modified, and SaveChanges writes all of its
            // fields to the row with that Id.
            db.Entry(t).State = System.Data.EntityState.Modified;
                db.SaveChanges();
                return RedirectToAction("viewschedule");
            }
            

        /// <summary>
        /// Loads a schedule row for editing, along with the train and station lists for the form's
        /// drop-downs. It returns 404 if the row is missing.
        /// </summary>
        public ActionResult Updateschedule(int id=0)
        {
            ViewBag.Title = "Update Schedule";
            ViewBag.trainls = db.Trains.ToList();
            ViewBag.stationls = db.Stations.ToList();

            Time t = db.Times.Find(id);
            if (t == null)
            {
                return HttpNotFound();
            }
            if (Session["login"] == null)
                return RedirectToAction("Login", "Home");
            return View(t);
        }

        /// <summary>
        /// Disposes the shared context before the base controller cleans up. This runs when the
        /// framework disposes the controller at the end of a request.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            db.Dispose();
            base.Dispose(disposing);
        }
    }

 
}
