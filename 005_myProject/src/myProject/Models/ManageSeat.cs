/*
 * Pairs a Seatnum with a tname under an integer Id, keeping res_date as plain text.
 */
namespace myproject.Models
{
    public class ManageSeat
    {
        public int Id { get; set; }
        public string tname { get; set; }
        public int Seatnum { get; set; }
        public string res_date { get; set; }
    }
}
