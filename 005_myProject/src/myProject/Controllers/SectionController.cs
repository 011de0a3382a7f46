/*
 * Runs the admin section page: getSections returns all sections as JSON, and addAllSect, a
 * POST-only action, uses the "oper" value to insert, delete or update a section. A section holds
 * its shift, degree and batch as plain name strings, so these calls store whatever names are
 * posted without checking them against the other tables.
 */
using MYproject.Models;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace MYproject.Controllers
{
    public class SectionController : Controller
    {
        CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Sections()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getSections()
        {
            var section = db.Sections.ToList();
           
            return Json(section, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        [HttpPost]
        public JsonResult addAllSect(Section section)
        {

            string id = Request["oper"];
            if (id == "add")
            {
                
                db.Sections.Add(section);
                db.SaveChanges(); 
                return Json(true, JsonRequestBehavior.AllowGet);
            }
            else if (id == "del")
            {
                Section s = new Section();
                // The blank Section made above is replaced by Find's result, which is null when
                // the id has no row; that case still answers true.
                s = db.Sections.Find(section.id);
                if (s != null)
                {
                    db.Sections.Remove(s);
                    db.SaveChanges();
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else 
                {
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
            }
            else if(id=="edit")
            {
                Section s = db.Sections.Find(section.id);
                if (s != null)
                {
                    // Every scalar field, including the three name strings, is overwritten from
                    // the posted section.
                    db.Entry(s).CurrentValues.SetValues(section);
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
