/*
 * Handles the admin teacher page: getTeachers lists all teachers as JSON, addAll adds, deletes or
 * edits one teacher as the posted "oper" value says, and CheckTeacher reports whether a teacher
 * name is already stored. All of them share the context built with the controller.
 */
using MYproject.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace MYproject.Controllers
{
    public class TeacherController : Controller
    {
        CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Teachers()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getTeachers()
        {
            var teacher = db.Teachers.ToList();
           
            return Json(teacher, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        [HttpPost]
        public JsonResult addAll(Teacher teacher)
        {

            string id = Request["oper"];
            if (id == "add")
            {
                db.Teachers.Add(teacher);
                db.SaveChanges();
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            else if (id == "del")
            {
                Teacher t = new Teacher();
                t = db.Teachers.Find(teacher.id);
                if (t != null)
                {
                    db.Teachers.Remove(t);
                    db.SaveChanges();
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else
                {
                    // A missing id counts as success.
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
            }
            else if (id == "edit")
            {
                Teacher t = db.Teachers.Find(teacher.id);
                if (t != null)
                {
                    // Type and T_Name both come from the posted teacher, so leaving either out
                    // sets it to null.
                    db.Entry(t).CurrentValues.SetValues(teacher); 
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
        

        /// <summary>
        /// Answers true as soon as the query yields one match, so at most the first row is read; no
        /// match gives false.
        /// </summary>
        public JsonResult CheckTeacher(string UserName)
        {
            // The comparison runs in the database, so whether case matters is up to its collation.
            var ava = db.Teachers.Where(x => x.T_Name.Equals(UserName));
            foreach (Teacher t in ava)
            {
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            return Json(false, JsonRequestBehavior.AllowGet);
        }
	}
}
