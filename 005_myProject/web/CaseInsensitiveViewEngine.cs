// Shared by the 005 web apps. File names on Linux are case-sensitive, while MVC takes a
// view's name from the URL or redirect as typed ("login", "viewstaff", "showfare"):
// this Razor engine finds each view and layout file whatever the casing.
using System;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Hosting;
using System.Web.Mvc;

[assembly: PreApplicationStartMethod(typeof(WebHosting.CaseInsensitiveViewEngine), "Register")]

namespace WebHosting
{
    public class CaseInsensitiveViewEngine : RazorViewEngine
    {
        public static void Register()
        {
            ViewEngines.Engines.Clear();
            ViewEngines.Engines.Add(new CaseInsensitiveViewEngine());
        }

        protected override bool FileExists(ControllerContext controllerContext, string virtualPath)
        {
            return Actual(virtualPath) != null;
        }

        protected override IView CreateView(ControllerContext controllerContext, string viewPath, string masterPath)
        {
            return base.CreateView(controllerContext, Actual(viewPath), Actual(masterPath) ?? masterPath);
        }

        protected override IView CreatePartialView(ControllerContext controllerContext, string partialPath)
        {
            return base.CreatePartialView(controllerContext, Actual(partialPath));
        }

        /// <summary>The virtual path as the files spell it, or null when no file matches.</summary>
        static string Actual(string virtualPath)
        {
            if (string.IsNullOrEmpty(virtualPath)) return null;
            string dir = HostingEnvironment.MapPath("~/"), actual = "~";
            foreach (var part in virtualPath.TrimStart('~', '/').Split('/'))
            {
                var name = Directory.Exists(dir) ? Directory.EnumerateFileSystemEntries(dir).Select(Path.GetFileName)
                    .FirstOrDefault(n => string.Equals(n, part, StringComparison.OrdinalIgnoreCase)) : null;
                if (name == null) return null;
                dir = Path.Combine(dir, name);
                actual += "/" + name;
            }
            return actual;
        }
    }
}
