/*
 * Handles admin login and admin sign-up. Form values are read straight from the request, and
 * checking or storing the admin is left to the injected IAd repository.
 */
using System;
using System.Web;
using System.Web.Mvc;
using MyProject.Models;

namespace MyProject.Controllers
{
    public class AdmiController : Controller
    {
        // GET: /Admi/
        private IAd abman;
        /// <summary>
        /// The dependency-injection container supplies the IAd instance, and it binds IAd to
        /// AdRepositry.
        /// </summary>
        public AdmiController(IAd abman)
        {
            this.abman = abman;
        }


        public ActionResult Logi()
        {
            return View();
        }

        public ActionResult Sigup()
        {
            return View();
        }

        public RedirectToRouteResult Check()
        {
            String name = Request["name"];
            String pass = Request["pass"];
            // If no admin matches both the name and the password, the user goes back to the login
            // view.
            if (!abman.checkUser(name, pass))
                return RedirectToAction("Logi");
            return RedirectToAction("../Home/Index");
        }

        public RedirectToRouteResult SaveAdmin()
        {
            String name = Request["name"];
            String userName = Request["userName"];
            String email = Request["email"];
            String pass = Request["pass"];
            // The form fields are copied one by one onto a new Admin entity before it is stored.
            Admin admin = new Admin();
            admin.Name = name;
            admin.userName = userName;
            admin.Email = email;
            admin.password = pass;
            abman.saveAdmin(admin);
            return RedirectToAction("../Admi/logi");
        }

    }
}
