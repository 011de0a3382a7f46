using System.Data.Entity;
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using MyProject.Models;
using WebHosting;

namespace MyProject
{
    /// <summary>Start of the blood bank web app.</summary>
    public class MvcApplication : HttpApplication
    {
        protected void Application_Start()
        {
            Database.SetInitializer(new SqlScriptInitializer<dbEntities4>("blood.sql"));
            RouteConfig.RegisterRoutes(RouteTable.Routes);
        }
    }
}
