/*
 * Degree entity: integer id and the degree's name in D_Name.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace MYproject.Models
{
    public class Degree
    {
        public int id { get; set; }
        public string D_Name { get; set; }
    }
}
