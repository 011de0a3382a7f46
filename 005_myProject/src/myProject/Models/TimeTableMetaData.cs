/*
 * Form model for a timetable entry whose data annotations require every field; it can be built
 * empty or from the eight values a row supplies.
 */
using System.Web;
using System.ComponentModel.DataAnnotations;

namespace MYproject.Models
{
    public class TimeTableMetaData
    {
        /// <summary>
        /// Maps course to Subject, day to Days and k to RoomNo; Batch, Degree, Shift and Section
        /// stay null and must be set before the Required checks can pass.
        /// </summary>
        public TimeTableMetaData(int id, string teacher, string course, string time, string day, string k, int m, string date)
        {
            this.id = id; 
            this.Teacher = teacher;
            this.Subject = course;
            this.Time = time;
            this.Days = day;
            this.RoomNo = k;
            this.Makeup = m;
            this.Date = date;
        }
        /// <summary>
        /// The parameterless constructor lets MVC model binding create the object before filling
        /// its properties.
        /// </summary>
        public TimeTableMetaData()
        {
        }
        public int id { get; set; }
        [Required(ErrorMessage = "* Subject  is required")]
        public string Subject { get; set; }
        [Required(ErrorMessage = "Teache name is required")]
        public string Teacher { get; set; }
        [Required]
        public string Batch { get; set; }
        [Required]
        public string Degree { get; set; }
        [Required]
        public string Shift { get; set; }
        [Required]
        public string Time { get; set; }
        [Required]
        public string RoomNo { get; set; }
        [Required]
        public string Section { get; set; }
        [Required]
        public string Days { get; set; }
        [Required]
        public int Makeup { get; set; }
        [Required]
        public string Date { get; set; }
    }
}
