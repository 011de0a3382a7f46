/*
 * Pairs Depart_time and Ariv_time strings with a stn_name and a tname under an Id, so times are
 * not parsed here.
 */
namespace myproject.Models
{
    public class Time
    {
        public int Id { get; set; }
        public string Depart_time { get; set; }
        public string Ariv_time { get; set; }
        public string stn_name { get; set; }
        public string tname { get; set; }
    }
}
