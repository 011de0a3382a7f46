/*
 * Course entity: an integer id plus C_Code, C_Title and C_Hr, all stored as strings.
 */
using System.ComponentModel.DataAnnotations.Schema;

namespace MYproject.Models
{
    public class Course
    {
        public int id { get; set; }
        public string C_Code { get; set; }
        public string C_Title { get; set; }
        public string C_Hr { get; set; }
    }
}
