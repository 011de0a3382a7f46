using System.Web.Mvc;
using MyProject.Models;

namespace MyProject.Controllers
{
    /// <summary>
    /// Where the Admi and SignUp controllers send their users: the start page, and the login
    /// of a signed-up user (IUser.checkUserName).
    /// </summary>
    public class HomeController : Controller
    {
        private IUser myUser;

        public HomeController(IUser user)
        {
            this.myUser = user;
        }

        public ActionResult Index()
        {
            return View();
        }

        public ActionResult Login()
        {
            return View();
        }

        [HttpPost]
        public ActionResult Login(string userName, string passward)
        {
            if (!myUser.checkUserName(userName, passward))
            {
                ViewBag.msg = "Wrong user name or password.";
                return View();
            }
            Session["userName"] = userName;
            return RedirectToAction("Index");
        }
    }
}
