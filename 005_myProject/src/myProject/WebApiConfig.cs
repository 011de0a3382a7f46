/*
 * Registers one Web API route, DefaultApi, matching api/{controller}/{id} with id optional, so
 * both api/fare and api/fare/5 reach the fare controller.
 */
using System.Web.Http;
using myproject.Models;


namespace myproject
{
    public static class WebApiConfig
    {
        public static void Register(HttpConfiguration config)
        {
            // Web API routes
            config.Routes.MapHttpRoute(
                name: "DefaultApi",
                routeTemplate: "api/{controller}/{id}",
                defaults: new { id = RouteParameter.Optional }
            );
        }
    }
}
