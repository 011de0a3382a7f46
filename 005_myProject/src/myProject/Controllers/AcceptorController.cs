/*
 * Serves the pages of a signed-in acceptor, identified by the integer id kept in
 * Session["userId"]. Most actions look that acceptor up with db.Acceptors.Find and return
 * HttpNotFound when no row matches. ViewDon lists approved donors whose blood group suits the
 * acceptor's group. The password and detail updates change both the Acceptors row and the usersses
 * login row that matches it by name and current password, then write both in one SaveChanges call.
 * Several actions only redirect, and logout resets the session keys.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using MyProject.Models;

namespace MyProject.Controllers
{
    public class AcceptorController : Controller
    {
        /// <summary>
        /// One context per controller instance, shared by whichever action runs on it.
        /// </summary>
        private dbEntities4 db = new dbEntities4();
        /// <summary>
        /// ViewDon fills this field with the matching donors. MVC creates a controller per request
        /// by default, so it starts empty for each request.
        /// </summary>
        private List<MyProject.Models.Donor> list = new List<MyProject.Models.Donor>();
        // GET: Acceptor
        public ActionResult Index()
        {
            return View();
        }
        public ActionResult ViewDon()
        {
            // Only this action checks for a missing session entry; it sends the user to the home
            // page instead of casting null.
            if (Session["userId"] == null)
            {
                return RedirectToAction("Index", "Home");
            }
            int id = (int)Session["userId"];
            Acceptor acceptor = db.Acceptors.Find(id);
            string res = "";
            List<MyProject.Models.Donor> list2 = new List<MyProject.Models.Donor>();
            if (acceptor == null)
            {
                return HttpNotFound();
            }
            else
            {
                res = acceptor.BloodGrp;
                // Rewrites the session values from the stored row, so later actions see current
                // data.
                Session["userId"] = acceptor.AcceptorId;
                Session["username"] = acceptor.Name;
                Session["password"] = acceptor.Password;
                // Loads every donor into memory; all filtering below runs in C#, not in the
                // database.
                list2 = db.Donors.ToList();

                if (list2 != null)
                {
                    foreach (var li in list2)
                    {
                        // Only donors whose Status is exactly "Approved" are considered;
                        // string.Equals is case-sensitive, so "approved" is skipped.
                        if (li.Status.Equals("Approved"))
                        {
                            // Picks the branch for the acceptor's own group; each branch lists the
                            // donor groups it accepts. For example, an A- acceptor gets A- and O-
                            // donors, and an A+ donor is skipped. A group that matches no branch,
                            // such as "a+", adds nothing, so the list stays empty.
                            if (res .Equals("O+"))
                            {
                                if(li.BloodGrp.Equals(res) || li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }      
                            }
                            else if (res .Equals("O-"))
                            {
                                if (li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }
                             }
                            else if (res .Equals("A+"))
                            {
                                if (li.BloodGrp.Equals("A+") || li.BloodGrp.Equals("A-") || li.BloodGrp.Equals("O+") || li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }
                            }
                            else if (res .Equals("A-"))
                            {
                                if (li.BloodGrp.Equals("A-") || li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }
                            }
                            else if (res .Equals("B+"))
                            {
                                if (li.BloodGrp.Equals("B+") || li.BloodGrp.Equals("B-") || li.BloodGrp.Equals("O+") || li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }
                            }
                            else if (res .Equals("B-"))
                            {
                                if (li.BloodGrp.Equals("B-") || li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }
                            }
                            else if (res .Equals("AB+"))
                            {
                                // An AB+ acceptor accepts all eight listed groups.
                                if (li.BloodGrp.Equals("O-") || li.BloodGrp.Equals("O+") || li.BloodGrp.Equals("A+") || li.BloodGrp.Equals("A-") || li.BloodGrp.Equals("B+") || li.BloodGrp.Equals("B-") || li.BloodGrp.Equals("AB+") || li.BloodGrp.Equals("AB-"))
                                {
                                    list.Add(li);
                                }
                            }
                            else if (res .Equals("AB-"))
                            {
                                // An AB- acceptor accepts only the four negative groups.
                                if (li.BloodGrp.Equals("B-") || li.BloodGrp.Equals("A-") || li.BloodGrp.Equals("AB-") || li.BloodGrp.Equals("O-"))
                                {
                                    list.Add(li);
                                }
                            }
                        }
                    }
                }

            }
            ViewBag.blood = res;
            // Renders the "ViewDonors" view with the filtered list, while the ViewDonors action
            // below passes every donor.
            return View("ViewDonors", list);
        }
        /// <summary>
        /// Shows all donors regardless of status or blood group; only ViewBag.blood depends on the
        /// acceptor.
        /// </summary>
        public ActionResult ViewDonors()
        {
            int id = (int)Session["userId"];
            Acceptor acceptor = db.Acceptors.Find(id);
            if (acceptor == null)
            {
                return HttpNotFound();
            }
            ViewBag.blood = acceptor.BloodGrp;
            var res = db.Donors.ToList();
            return View(res);
        }

       
        public ActionResult Change()
        {
            return RedirectToAction("ChangePassword", "Acceptor");
        }
        public ActionResult ChangePassword()
        {
            int id = (int)Session["userId"];
            Acceptor acceptor = db.Acceptors.Find(id);
            if (acceptor == null)
            {
                return HttpNotFound();
            }
            return View(acceptor);
        }

        [HttpPost]
        [ValidateAntiForgeryToken]
        public ActionResult ConfirmPassword()
            {
                // The new password comes from the form field "newpass" and is stored as received.
                string password = Request["newpass"];
                int id = (int)Session["userId"];
                Acceptor aclist = new Acceptor();
                userss usr1 = new userss();
                aclist = db.Acceptors.Find(id);
                if (aclist != null)
                {
                    var list = db.usersses.ToList();
                    foreach (var li in list)
                    {

                        if (li.Name.Equals(aclist.Name) && li.Password.Equals(aclist.Password))
                        {
                            usr1 = li;
                        }
                    }

                    aclist.Password = password;
                    // If no row matched, usr1 is still the new userss created above.
                    usr1.Password = password;
                }
                else
                {
                    return HttpNotFound();
                }
                // Both entities are marked Modified so the single SaveChanges call below writes
                // the acceptor and the login row together.
                db.Entry(aclist).State = EntityState.Modified;
                db.Entry(usr1).State = EntityState.Modified;
                db.SaveChanges();
                // Redirects after the POST, so a browser refresh does not resubmit the form.
                return RedirectToAction("PasswordUpdationSuccessful", "Acceptor");
            }

           public ActionResult PasswordUpdationSuccessful()
           {
               Acceptor acceptor = new Models.Acceptor();
               int id = (int)Session["userId"];
               acceptor = db.Acceptors.Find(id);
               if (acceptor == null)
               {
                   return HttpNotFound();
               }
               return View(acceptor);
           }

           /// <summary>
           /// Accepts only POST and just returns to this controller's Index.
           /// </summary>
           [HttpPost]
           public ActionResult BackToPanel()
           {
               return RedirectToAction("Index", "Acceptor");
           }


           public ActionResult AccepLogout()
           {
               Session["username"] = null;
               // Sets userId to 0 rather than null. ViewDon only redirects on null, so after
               // logout it goes on to look up id 0.
               Session["userId"] = 0;
               Session["password"] = null;
               return RedirectToAction("Index", "Home");
           }
           public object usr1 { get; set; }

           /// <summary>
           /// Refreshes the session values from the stored row and then hands off to
           /// DisplayAcceptor, which reads the same id again.
           /// </summary>
           public ActionResult ViewRecord()
           {
               int id = (int)Session["userId"];
               Acceptor acceptor = db.Acceptors.Find(id);
               if (acceptor == null)
               {
                   return HttpNotFound();
               }
               else
               {
                   Session["userId"] = acceptor.AcceptorId;
                   Session["username"] = acceptor.Name;
                   Session["password"] = acceptor.Password;
                   return RedirectToAction("DisplayAcceptor", "Acceptor");
               }
           }
           public ActionResult DisplayAcceptor()
           {
               int id = (int)Session["userId"];
               Acceptor acceptor = db.Acceptors.Find(id);
               if (acceptor != null)
               {
                   // The view receives the acceptor both through ViewBag.acceptor and as its
                   // model.
                   ViewBag.acceptor = acceptor;
               }
               else
               {
                   return HttpNotFound();
               }
               return View(acceptor);
           }

           public ActionResult EditAcceptor()
           {
               return RedirectToAction("EditDetails", "Acceptor");
           }
           public ActionResult EditDetails()
           {
               int id = (int)Session["userId"];
               Acceptor acceptor = db.Acceptors.Find(id);
               if (acceptor != null)
               {
                   // The same acceptor is exposed as ViewBag.edit and as the model for the edit
                   // form.
                   ViewBag.edit = acceptor;
               }
               else
               {
                   return HttpNotFound();
               }
               return View(acceptor);
           }

           [HttpPost]
           public ActionResult UpdateInfo()
           {
               // The password and phone come from the form fields "pass" and "phone"; both are
               // written as received.
               string password = Request["pass"];
               string phone = Request["phone"];
               int id = (int)Session["userId"];
               Acceptor acc1 = db.Acceptors.Find(id);
               userss usr1 = new userss();
               if (acc1 != null)
               {
                   var list = db.usersses.ToList();
                   foreach (var li in list)
                   {
                       if (acc1.Name.Equals(li.Name) && acc1.Password.Equals(li.Password))
                       {
                           usr1 = li;
                       }
                   }
                   acc1.Password = password;
                   acc1.Phone = phone;
                   usr1.Password = password;
                   // Refreshes the session so it holds the new password along with the id and
                   // name.
                   Session["userId"] = acc1.AcceptorId;
                   Session["username"] = acc1.Name;
                   Session["password"] = acc1.Password;
                   // Marks both entities Modified so one SaveChanges call writes the acceptor's
                   // new password and phone and the login row's new password.
                   db.Entry(acc1).State = EntityState.Modified;
                   db.Entry(usr1).State = EntityState.Modified;
                   db.SaveChanges();
               }
               else
               {
                   return HttpNotFound();
               }
               return RedirectToAction("UpdationSuccessful", "Acceptor");
           }


           public ActionResult UpdationSuccessful()
           {
               int id = (int)Session["userId"];
               Acceptor acc1 = db.Acceptors.Find(id);
               if (acc1!= null)
               {
                   // This view gets the acceptor only through ViewBag.ob; no model is passed.
                   ViewBag.ob = acc1;
               }
               else
               {
                   return HttpNotFound();
               }
               return View();
           }

           /// <summary>
           /// Accepts only POST and just returns to this controller's Index.
           /// </summary>
           [HttpPost]
           public ActionResult BackToAccepPanel()
           {
               return RedirectToAction("Index", "Acceptor");
           }

    }
}
