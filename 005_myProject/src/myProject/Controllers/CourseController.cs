/*
 * Backs the admin course page: getCourses returns every course as JSON, and addAllCourse adds,
 * deletes or edits one course as the request's "oper" value says, answering true or false. Each
 * change is saved at once on the context created with the controller.
 */
using MYproject.Models;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using WebMatrix.WebData;

namespace MYproject.Controllers
{
    public class CourseController : Controller
    {
        CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Courses()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getCourses()
        {
            var course = db.Courses.ToList();
           
            // AllowGet lets this list be fetched by GET, which MVC's Json otherwise rejects.
            return Json(course, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        public JsonResult addAllCourse(Course course)
        {

            string id = Request["oper"];
            if (id == "add")
            {
                db.Courses.Add(course);
                db.SaveChanges();
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            else if (id == "del")
            {
                Course c = new Course();
                c = db.Courses.Find(course.id);
                if (c != null)
                {
                    db.Courses.Remove(c);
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
                Course s = db.Courses.Find(course.id);
                if (s != null)
                {
                    // SetValues copies every scalar property of the bound course onto the tracked
                    // row, so a field left out of the request binds as null and is saved as null.
                    // Example: posting id 4 with only C_Title set clears C_Code and C_Hr.
                    db.Entry(s).CurrentValues.SetValues(course);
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
