/*
 * Teacher entity: integer id, T_Name and a Type string; CheckTeacher looks teachers up by T_Name.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Web;

namespace MYproject.Models
{
    public class Teacher
    {
        public int id { get; set; }
        public string T_Name { get; set; }
        public string Type { get; set; }
    }
}
