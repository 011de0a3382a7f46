/*
 * One timetable entry: a time and day slot with the batch, shift, degree, section, room, teacher
 * and course held as strings, plus a Date string and an integer Makeup.
 */
namespace MYproject.Models
{
    public class TimeTable
    {
        public int id {get; set;}
        public string Time {get; set;}
        public string Day {get; set;}
        public string Batch { get; set; }
        public string Shift { get; set; }
        public string Degree { get; set; }
        public string Section { get; set; }
        public string RoomNo { get; set; }
        public string Teacher { get; set; }
        public string Course { get; set; }
        public string Date { get; set; }
        public int Makeup { get; set; }
        
    }
}
