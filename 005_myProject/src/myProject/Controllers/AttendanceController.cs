/*
 * Serves the attendance daily progress page, returning its default view.
 */
using System.Web;
using System.Web.Mvc;

namespace MYproject.Controllers
{
    public class AttendanceController : Controller
    {
        public ActionResult DailyProgress()
        {
            return View();
        }
    }
}
