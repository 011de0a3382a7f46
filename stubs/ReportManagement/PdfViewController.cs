// Stand-in for ReportManagement.PdfViewController (not served), the base of 005's campus
// AdminController: ViewPdf renders an MVC view to HTML and answers with that page as a PDF,
// through PdfReportGenerator.HtmlPdfWriter (iTextSharp.LGPLv2.Core).
using System.IO;
using System.Web.Mvc;
using PdfReportGenerator;

namespace ReportManagement
{
    public class PdfViewController : Controller
    {
        /// <summary>The view viewName, rendered with model, as a PDF whose first line is pageTitle.</summary>
        protected ActionResult ViewPdf(string pageTitle, string viewName, object model)
        {
            ViewData.Model = model;
            var found = ViewEngines.Engines.FindView(ControllerContext, viewName, null);
            if (found.View == null)
                throw new FileNotFoundException("The view '" + viewName + "' was not found.");
            string html;
            using (var writer = new StringWriter())
            {
                found.View.Render(new ViewContext(ControllerContext, found.View, ViewData, TempData, writer), writer);
                found.ViewEngine.ReleaseView(ControllerContext, found.View);
                html = writer.ToString();
            }
            return File(HtmlPdfWriter.Write(pageTitle, html), "application/pdf");
        }
    }
}
