/*
 * Serves the About page and picks the view by whether the session holds a user name.
 */
using System.Web;
using System.Web.Mvc;

namespace MyProject.Controllers
{
    public class AboutController : Controller
    {
        // GET: /About/
        public ActionResult About()
        {
            // No UserName entry in the session means nobody is logged in.
            if (Session["UserName"] == null)
            {
                return View();
            }
            else
            {
                return View("AfterLoginAbout");
            }
        }

    }
}
