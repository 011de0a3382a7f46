/*
 * Ticket record keyed by Tid, holding Source, Dest, train, Seat_Id and trainclass; date and
 * custmor are plain strings, so no date parsing happens here.
 */
namespace myproject.Models
{
    public class Ticket
    {
        public int Tid { get; set; }
        public string Source { get; set; }
        public string Dest { get; set; }
        public string train { get; set; }
        public int Seat_Id { get; set; }
        public string trainclass { get; set; }
        public string date { get; set; }
        public string custmor { get; set; }
    }
}
