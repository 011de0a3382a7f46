/*
 * Backs the admin degree page: getDegrees sends all degrees as JSON, and addAllDegree reads the
 * "oper" request value to add, remove or update one degree through the controller's own context,
 * saving each change immediately.
 */
using MYproject.Models;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace MYproject.Controllers
{
    public class DegreeController : Controller
    {
        CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Degrees()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getDegrees()
        {
            var degree = db.Degrees.ToList();
           
            return Json(degree, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        public JsonResult addAllDegree(Degree degree)
        {

            string id = Request["oper"];
            if (id == "add")
            {
                db.Degrees.Add(degree);
                db.SaveChanges();
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            else if (id == "del")
            {
                Degree d = new Degree();
                // Deleting an id with no row still returns true; only an unfound id on edit, or an
                // unrecognised oper, returns false.
                d = db.Degrees.Find(degree.id);
                if (d != null)
                {
                    db.Degrees.Remove(d);
                    db.SaveChanges();
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else
                {
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
            }
            else if (id == "edit")
            {
                Degree d = db.Degrees.Find(degree.id);
                if (d != null)
                {
                    // For a posted id 3, Find loads stored row 3 and SetValues overwrites its
                    // D_Name with the posted value before the update is saved.
                    db.Entry(d).CurrentValues.SetValues(degree);
                    db.SaveChanges();
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else
                {
                    return Json(false, JsonRequestBehavior.AllowGet);
                }
            }
            // Reached when oper is missing or is none of add, del or edit.
            return Json(false, JsonRequestBehavior.AllowGet);
        }
	}
}
