/*
 * Registers the global MVC filters and then the URL routes once, at application start, before
 * requests are handled.
 */
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;

namespace Againproject
{
    /// <summary>Start of the memos web app.</summary>
    public class MvcApplication : HttpApplication
    {
        protected void Application_Start()
        {
            MyTemplate.FilterConfig.RegisterGlobalFilters(GlobalFilters.Filters);
            RouteConfig.RegisterRoutes(RouteTable.Routes);
        }
    }
}
