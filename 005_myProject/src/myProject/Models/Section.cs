/*
 * Section entity that names its shift, degree and batch as plain strings rather than keys to those
 * records.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace MYproject.Models
{
    public class Section
    {
        public int id { get; set; }
        public string Section_Name { get; set; }
        public string Shift_Name { get; set; }
        public string Degree_Name { get; set; }
        public string Batch_Name { get; set; }

    }
}
