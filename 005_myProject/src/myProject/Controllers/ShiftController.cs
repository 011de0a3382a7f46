/*
 * Serves the admin shift page and its JSON endpoints: getShifts lists every shift, and addAllShft,
 * limited to POST, takes the "oper" request value and adds, deletes or edits the posted shift
 * using the context this controller creates, saving after each change.
 */
using MYproject.Models;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;


namespace MYproject.Controllers
{
    public class ShiftController : Controller
    {
        CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Shifts()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getShifts()
        {
            var shift = db.Shifts.ToList();
           
            // Json needs AllowGet here since this action is reached by GET and MVC blocks JSON
            // over GET unless told otherwise.
            return Json(shift, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        [HttpPost]
        public JsonResult addAllShft(Shift shift)
        {

            string id = Request["oper"];
            if (id == "add")
            {
                db.Shifts.Add(shift);
                db.SaveChanges();

                
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            else if (id == "del")
            {
                Shift s = new Shift();
                // The lookup is by id alone, so only the posted id matters for a delete.
                s = db.Shifts.Find(shift.id);
                if (s != null)
                {
                    db.Shifts.Remove(s);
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
                Shift s = db.Shifts.Find(shift.id);
                if (s != null)
                {
                    // The posted S_Name replaces the stored one; for example, id 2 posted with
                    // S_Name "Evening" updates row 2 to that name.
                    db.Entry(s).CurrentValues.SetValues(shift);
                    db.SaveChanges();

                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else
                {
                    return Json(false, JsonRequestBehavior.AllowGet);
                }
            }
            return Json(false, JsonRequestBehavior.AllowGet);
        }
	}
}
