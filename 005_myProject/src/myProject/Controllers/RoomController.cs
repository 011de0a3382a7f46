/*
 * Provides the admin room page and its data calls: getRooms lists every room as JSON, and
 * addAllRoom, which accepts only POST, adds, deletes or edits one room as the "oper" form value
 * directs, each change saved at once on the controller's context.
 */
using MYproject.Models;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace MYproject.Controllers
{
    public class RoomController : Controller
    {
        CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Rooms()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getRooms()
        {
            var room = db.Rooms.ToList();
           
            return Json(room, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        [HttpPost]
        public JsonResult addAllRoom(Room room)
        {

            string id = Request["oper"];
            if (id == "add")
            {
                db.Rooms.Add(room);
                db.SaveChanges();
                // Add answers true once SaveChanges returns; a failed save throws rather than
                // returning false.
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            else if (id == "del")
            {
                Room r = new Room();
                r = db.Rooms.Find(room.id);
                if (r != null)
                {
                    db.Rooms.Remove(r);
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
                Room s = db.Rooms.Find(room.id);
                if (s != null)
                {
                    // RoomNo is nullable, so a request that omits it writes null over the stored
                    // room number.
                    db.Entry(s).CurrentValues.SetValues(room);
                    db.SaveChanges();
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else
                {
                    // No room with the posted id exists, so nothing is changed.
                    return Json(false, JsonRequestBehavior.AllowGet);
                }
            }
            return Json(false, JsonRequestBehavior.AllowGet);
        }
	}
}
