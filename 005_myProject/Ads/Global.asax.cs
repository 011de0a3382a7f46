using System.Web;
using System.Web.Routing;

namespace MyProject
{
    /// <summary>Start of the ads sign-up web app; its services come from App_Start/NinjectWebCommon.</summary>
    public class MvcApplication : HttpApplication
    {
        protected void Application_Start()
        {
            RouteConfig.RegisterRoutes(RouteTable.Routes);
        }
    }
}
