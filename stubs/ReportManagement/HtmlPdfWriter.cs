// Part of the ReportManagement stand-in (see PdfViewController.cs); PdfReportGenerator is the
// namespace that 005's campus Print and PrintData name. Turns simple HTML (headings, paragraphs,
// tables) into a landscape A4 PDF with iTextSharp.LGPLv2.Core's HTML worker.
using System.IO;
using iTextSharp.text;
using iTextSharp.text.html.simpleparser;
using iTextSharp.text.pdf;

namespace PdfReportGenerator
{
    public static class HtmlPdfWriter
    {
        public static byte[] Write(string title, string html)
        {
            var document = new Document(PageSize.A4.Rotate(), 30, 30, 30, 30);
            using (var pdf = new MemoryStream())
            {
                PdfWriter.GetInstance(document, pdf);
                document.AddTitle(title);
                document.Open();
                document.Add(new Paragraph(title, FontFactory.GetFont(FontFactory.HELVETICA_BOLD, 14)));
                foreach (IElement element in HtmlWorker.ParseToList(new StringReader(html), new StyleSheet()))
                    document.Add(element);
                document.Close();
                return pdf.ToArray();
            }
        }
    }
}
