/*
 * A list of TimeTableMetaData rows that also carries an ImageUrl and a Shift string alongside the
 * entries.
 */
using PdfReportGenerator;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace MYproject.Models
{
    public class PrintData : List<TimeTableMetaData>
    {
        public string ImageUrl { get; set; }
        public string Shift { get; set; }
    }
}
