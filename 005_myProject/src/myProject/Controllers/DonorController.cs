/*
 * Serves the signed-in donor's pages: each action reads the donor id from Session["userId"], loads
 * that Donor through the controller's dbEntities4 context, and then renders a view, redirects, or
 * saves changes. ViewReq filters approved acceptor requests with a fixed blood-group table keyed
 * on the donor's group, and renders them through the ViewRequests view. ConfirmPassword and
 * UpdateInfo change the donor's password together with the matching userss login row. They find
 * that row by the donor's current name and password, then save both rows in one SaveChanges. Most
 * actions cast the session id straight to int, so it must already be set before they run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using MyProject.Models;

namespace MyProject.Controllers
{
    public class DonorController : Controller
    {
        /// <summary>
        /// One context per controller instance, so the lookups, state changes and SaveChanges
        /// inside an action all share one change tracker.
        /// </summary>
        dbEntities4 db = new dbEntities4();
        /// <summary>
        /// Result buffer filled only by ViewReq; as an instance field it starts empty for each
        /// controller instance.
        /// </summary>
        List<Acceptor> list = new List<Acceptor>();

        public ActionResult Index()
        {
            return View();
        }

        /// <summary>
        /// Builds the approved acceptor requests that the donor's group is matched to and renders
        /// them with the ViewRequests view. It redirects home when no user id is in session, and
        /// returns 404 when no donor has that id.
        /// </summary>
        public ActionResult ViewReq()
        {
            int userId;

            if (Session["userId"] == null)
            {
                return RedirectToAction("Index", "Home");
            }
            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor == null)
            {
                return HttpNotFound();
            }
            string blood = donor.BloodGrp;
            // Rewrites the session id, name and password from the stored donor row.
            Session["userId"] = donor.DonorId;
            Session["username"] = donor.Name;
            Session["password"] = donor.Password;
            // Loads every acceptor and filters in memory below.
            var list1 = db.Acceptors.ToList();
            if (list1 != null)
            {
                foreach (Acceptor acept in list1)
                {
                    // Only acceptors whose Status is exactly "Approved" are kept; string Equals
                    // here is an ordinal, case-sensitive comparison.
                    if (acept.Status.Equals("Approved"))
                    {
                        // Each donor group maps to a fixed set of acceptor groups. For example, a
                        // donor with A- is matched to A-, A+, AB+ and AB-, while A+ matches only
                        // A+ and AB+. A donor group outside this chain matches nothing, so the
                        // list stays empty.
                        if (blood.Equals("O+"))
                        {
                            if (acept.BloodGrp.Equals("O+") || acept.BloodGrp.Equals("A+") || acept.BloodGrp.Equals("B+") || acept.BloodGrp.Equals("AB+"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("O-"))
                        {
                            // O- is the only donor group here that is matched to all eight
                            // acceptor groups.
                            if (acept.BloodGrp.Equals("O-") || acept.BloodGrp.Equals("O+") || acept.BloodGrp.Equals("A+") || acept.BloodGrp.Equals("A-") || acept.BloodGrp.Equals("B+") || acept.BloodGrp.Equals("B-") || acept.BloodGrp.Equals("AB+") || acept.BloodGrp.Equals("AB-"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("A+"))
                        {
                            if (acept.BloodGrp.Equals("A+") || acept.BloodGrp.Equals("AB+"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("A-"))
                        {
                            if (acept.BloodGrp.Equals("A-") || acept.BloodGrp.Equals("A+") || acept.BloodGrp.Equals("AB+") || acept.BloodGrp.Equals("AB-"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("B+"))
                        {
                            if (acept.BloodGrp.Equals("B+") || acept.BloodGrp.Equals("AB+"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("B-"))
                        {
                            if (acept.BloodGrp.Equals("B-") || acept.BloodGrp.Equals("B+") || acept.BloodGrp.Equals("AB+") || acept.BloodGrp.Equals("AB-"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("AB+"))
                        {
                            // AB+ donors match AB+ acceptors only.
                            if (acept.BloodGrp.Equals("AB+"))
                            {
                                list.Add(acept);
                            }
                        }
                        else if (blood.Equals("AB-"))
                        {
                            if (acept.BloodGrp.Equals("AB+") || acept.BloodGrp.Equals("AB-"))
                            {
                                list.Add(acept);
                            }
                        }
                    }
                }
            }

            // The view receives the donor's group alongside the filtered list.
            ViewBag.blood = blood;
            return View("ViewRequests", list);
        }

        /// <summary>
        /// Unlike ViewReq, this passes every acceptor regardless of status or blood group.
        /// </summary>
        public ActionResult ViewRequests()
        {
            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor == null)
            {
                return HttpNotFound();
            }
            ViewBag.blood = donor.BloodGrp;

            var list1 = db.Acceptors.ToList();
            return View(list1);
        }

        public ActionResult Change()
        {
            return RedirectToAction("ChangePassword", "Donor");
        }

        /// <summary>
        /// Renders the password form for the session donor; the model is null when no donor has
        /// that id.
        /// </summary>
        public ActionResult ChangePassword()
        {
            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);

            return View(donor);
        }

        /// <summary>
        /// Takes the new password from the posted newpass field and writes it to both the Donor and
        /// its userss login row.
        /// </summary>
        [HttpPost]
        [ValidateAntiForgeryToken]
        public ActionResult ConfirmPassword()
        {
            var newpass = Request["newpass"];
            userss usersss = new userss();

            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor != null)
            {
                // If several rows match, the last one wins; if none match, usersss stays the fresh
                // instance created above.
                var users123 = db.usersses.ToList();
                foreach (userss u in users123)
                {
                    if (u.Name.Equals(donor.Name) && u.Password.Equals(donor.Password))
                    {
                        usersss = u;
                    }
                }
                // The search above needs the old password still on the donor, so the new one is
                // assigned only after the loop.
                donor.Password = newpass;
                usersss.Password = newpass;
            }
            else
            {
                return HttpNotFound();
            }

            // Both entities are marked Modified so that a single SaveChanges writes each of them
            // in full.
            db.Entry(donor).State = System.Data.Entity.EntityState.Modified;
            db.Entry(usersss).State = System.Data.Entity.EntityState.Modified;
            db.SaveChanges();

            return RedirectToAction("PasswordUpdationSuccessful", "Donor");
        }

        public ActionResult PasswordUpdationSuccessful()
        {
            Donor donor = new Donor();
            int userId;

            userId = (int)Session["userId"];
            // The new Donor() above is discarded and replaced by Find's result.
            donor = db.Donors.Find(userId);

            return View(donor);
        }

        /// <summary>
        /// POST-only route back to the donor home page.
        /// </summary>
        [HttpPost]
        public ActionResult BackToPanel()
        {
            return RedirectToAction("Index", "Donor");
        }

        /// <summary>
        /// Clears the stored name and password and sets userId to 0 rather than removing it. Later
        /// actions can therefore still cast it to int, and they look up id 0.
        /// </summary>
        public ActionResult DonLogout()
        {
            Session["username"] = null;
            Session["userId"] = 0;
            Session["password"] = null;
            return RedirectToAction("Index", "Home");
        }

        /// <summary>
        /// Refreshes the session keys from the stored donor, then redirects to DisplayDonor, which
        /// reloads the donor by the same id.
        /// </summary>
        public ActionResult ViewRecord()
        {
            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor == null)
            {
                return HttpNotFound();
            }
            Session["userId"] = donor.DonorId;
            Session["username"] = donor.Name;
            Session["password"] = donor.Password;

            return RedirectToAction("DisplayDonor", "Donor");
        }

        public ActionResult DisplayDonor()
        {
            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor != null)
            {
                // The donor is exposed both in ViewBag.donor and as the model.
                ViewBag.donor = donor;
            }
            else
            {
                return HttpNotFound();
            }
            return View(donor);

        }

        public ActionResult EditDonor()
        {
            return RedirectToAction("EditDetails", "Donor");
        }

        public ActionResult EditDetails()
        {
            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor != null)
            {
                // Same lookup as DisplayDonor, but the edit form also gets the donor as
                // ViewBag.edit.
                ViewBag.edit = donor;
            }
            else
            {
                return HttpNotFound();
            }

            return View(donor);
        }

        /// <summary>
        /// Applies the posted pass, phone and availability fields to the donor and copies the
        /// password to the matching userss row. It then refreshes the session so the stored
        /// password equals the new value.
        /// </summary>
        [HttpPost]
        public ActionResult UpdateInfo()
        {
            var pass = Request["pass"];
            var phone = Request["phone"];
            var availability = Request["availability"];

            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            userss users = new userss();
            if (donor != null)
            {
                var users1 = db.usersses.ToList();
                foreach (userss u in users1)
                {
                    // Matched by the donor's name and current password, before the password is
                    // overwritten below.
                    if (donor.Name.Equals(u.Name) && donor.Password.Equals(u.Password))
                    {
                        users = u;
                    }
                }
                donor.Password = pass;
                donor.Phone = phone;
                donor.Availability = availability;
                users.Password = pass;
                Session["userId"] = donor.DonorId;
                Session["username"] = donor.Name;
                Session["password"] = donor.Password;
                db.Entry(donor).State = System.Data.Entity.EntityState.Modified;
                db.Entry(users).State = System.Data.Entity.EntityState.Modified;
                db.SaveChanges();
            }
            else
            {
                return HttpNotFound();
            }


            return RedirectToAction("UpdationSuccessful", "Donor");
        }

        /// <summary>
        /// Renders with no model; the view gets the donor only through ViewBag.obj.
        /// </summary>
        public ActionResult UpdationSuccessful()
        {
            int userId;

            userId = (int)Session["userId"];
            Donor donor = db.Donors.Find(userId);
            if (donor != null)
            {
                ViewBag.obj = donor;
            }
            else
            {
                return HttpNotFound();
            }

            return View();
        }

        /// <summary>
        /// POST-only, and it does the same as BackToPanel.
        /// </summary>
        [HttpPost]
        public ActionResult BackToDonPanel()
        {
            return RedirectToAction("Index", "Donor");
        }

    }
}
