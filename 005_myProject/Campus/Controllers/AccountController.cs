using System.Web.Mvc;
using WebMatrix.WebData;

namespace MYproject.Controllers
{
    /// <summary>
    /// The forms login that [Authorize(Roles = "admin")] sends visitors to (Web.config loginUrl).
    /// </summary>
    public class AccountController : Controller
    {
        public ActionResult Login(string returnUrl)
        {
            ViewBag.ReturnUrl = returnUrl;
            return View();
        }

        [HttpPost]
        [ValidateAntiForgeryToken]
        public ActionResult Login(string UserName, string Password, string returnUrl)
        {
            if (WebSecurity.Login(UserName, Password))
                return Redirect(Url.IsLocalUrl(returnUrl) ? returnUrl : Url.Action("Index", "Admin"));
            ViewBag.ReturnUrl = returnUrl;
            ViewBag.Message = "The user name or password is wrong.";
            return View();
        }

        public ActionResult Logout()
        {
            WebSecurity.Logout();
            return RedirectToAction("Login");
        }
    }
}
