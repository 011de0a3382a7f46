/*
 * Declares the Print model class, which has no fields, properties or methods.
 */
using PdfReportGenerator;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Web;
using System.Web.UI;

namespace MYproject.Models
{
    public class Print
    {
        
    }
}
