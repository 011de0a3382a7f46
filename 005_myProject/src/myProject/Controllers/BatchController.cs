/*
 * Serves the admin batch page and its JSON calls: getBatches lists all batches, and addAllBatch
 * uses the posted "oper" value to add, delete or edit one batch. Lookups use this controller's own
 * context, while writes go through the injected repository, which finds the batch again by id in
 * its own context before changing it.
 */
using MYproject.Models;
using System.Data.Entity;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using WebMatrix.WebData;

namespace MYproject.Controllers
{
    public class BatchController : Controller
    {
        private IBatchRepository BatchManager;
        CampusDBEntities1 db = new CampusDBEntities1();
       
        /// <summary>
        /// There is no parameterless constructor, so MVC can build this controller only if a
        /// dependency resolver is set up to supply an IBatchRepository.
        /// </summary>
        public BatchController(IBatchRepository br)
        {
            BatchManager = br;
        }
        [Authorize(Roles = "admin")]
        public ActionResult Batches()
        {
            return View();
        }
        [Authorize(Roles = "admin")]
        public JsonResult getBatches()
        {
            var batch = db.Batches.ToList();
            return Json(batch, JsonRequestBehavior.AllowGet);
        }
        [Authorize(Roles = "admin")]
        [HttpPost]
        public JsonResult addAllBatch(Batch batch)
        {
            string id = Request["oper"];
            if (id == "add")
            {
               
                    BatchManager.AddBatch(batch);
                    return Json(true, JsonRequestBehavior.AllowGet);
                
            }
            else if (id == "del")
            {
                Batch b = new Batch();
                // A missing id still answers true, so deleting twice looks the same as deleting
                // once.
                b = db.Batches.Find(batch.id);
                if (b != null)
                {
                    BatchManager.DelBatch(b);
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
                else
                {
                    return Json(true, JsonRequestBehavior.AllowGet);
                }
            }
            else if (id == "edit")
            {
                Batch b = db.Batches.Find(batch.id);
                
                if (b != null)
                {
                    // b only supplies the id to look up; the new values come from the posted
                    // batch.
                    BatchManager.EditBatch(b, batch);
                    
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
