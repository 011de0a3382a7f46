/*
 * Sold-ticket record with the same fields as Ticket, except that its key is Id and its class field
 * is train_class; date and custmor are plain strings.
 */
namespace myproject.Models
{
    public class Soldticket
    {
        public int Id { get; set; }
        public string Source { get; set; }
        public string Dest { get; set; }
        public string train { get; set; }
        public int Seat_Id { get; set; }
        public string train_class { get; set; }
        public string date { get; set; }
        public string custmor { get; set; }
    }
}
