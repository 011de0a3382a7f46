/*
 * Shows the user sign-up form. On post it saves the model-bound User through IUser, but only when
 * validation passes.
 */
using System.Web;
using System.Web.Mvc;
using MyProject.Models;

namespace MyProject.Controllers
{
    public class SignUpController : Controller
    {
        private IAd myAd;
        private IUser myUser;
        public SignUpController(IAd ad,IUser user)
        {
            this.myAd = ad;
            this.myUser = user;
        }

        // GET: /SignUp/
        public ActionResult SignUp()
        {
            return View();
        }
        [HttpPost]
        public ActionResult SaveSignUp(User user)
        {

            // If validation fails, the form is shown again with the entered values and a general
            // error message.
            if(ModelState.IsValid){
            myUser.saveUser(user);
            // After saving, the user is sent to the Login action of HomeController.
            return RedirectToAction("Login", "Home");
            }
            ModelState.AddModelError("Field", "Some Field is Empty");
            return View("SignUp", user);
        }

    }
}
