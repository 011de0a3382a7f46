using System.Linq;
using System.Web.Mvc;
using MyProject.Models;

namespace MyProject.Controllers
{
    /// <summary>
    /// The login that the Acceptor and Donor controllers rest on: a userss row (Name, Password,
    /// UserType) leads to the acceptor or donor of that name and password, whose id goes to Session["userId"].
    /// </summary>
    public class HomeController : Controller
    {
        private dbEntities4 db = new dbEntities4();

        public ActionResult Index()
        {
            return View();
        }

        [HttpPost]
        public ActionResult Index(string name, string password)
        {
            var user = db.usersses.FirstOrDefault(u => u.Name == name && u.Password == password);
            if (user != null && user.UserType == "Acceptor")
            {
                var acceptor = db.Acceptors.FirstOrDefault(a => a.Name == name && a.Password == password);
                if (acceptor != null)
                {
                    Session["userId"] = acceptor.AcceptorId;
                    Session["username"] = acceptor.Name;
                    Session["password"] = acceptor.Password;
                    return RedirectToAction("Index", "Acceptor");
                }
            }
            else if (user != null && user.UserType == "Donor")
            {
                var donor = db.Donors.FirstOrDefault(d => d.Name == name && d.Password == password);
                if (donor != null)
                {
                    Session["userId"] = donor.DonorId;
                    Session["username"] = donor.Name;
                    Session["password"] = donor.Password;
                    return RedirectToAction("Index", "Donor");
                }
            }
            ViewBag.msg = "Wrong name or password.";
            return View();
        }
    }
}
