/*
 * Shift entity: integer id plus the shift name S_Name.
 */
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace MYproject.Models
{
    public class Shift
    {
        public int id { get; set; }
        public string S_Name { get; set; }
    }
}
