/*
 * Handles one MVC request by rendering the view named after the action, with no model.
 */
using System.Web.Mvc;

namespace Againproject.Controllers
{
    public class MemosController : Controller
    {
        public ActionResult Index()
        {
            return View();
        }
    }
}
