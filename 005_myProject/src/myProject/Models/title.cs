using System;
using System.Web;

namespace MyProject.Models
{
    /// <summary>
    /// Holds a single ad title; AdRepositry.getAllTitle projects its query results into this type.
    /// </summary>
    public class title
    {
        public String Title { get; set; }
    }
}
