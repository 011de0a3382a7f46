/*
 * Adds HandleErrorAttribute to the global MVC filters, so each action's unhandled exceptions can
 * render an error view.
 */
using System.Web;
using System.Web.Mvc;

namespace myproject
{
    public class FilterConfig
    {
        public static void RegisterGlobalFilters(GlobalFilterCollection filters)
        {
            filters.Add(new HandleErrorAttribute());
        }
    }
}
