/*
 * Train record: a train_name with integer Status and Seats values and no bounds on either.
 */
namespace myproject.Models
{
    public class Train
    {
        public string train_name { get; set; }
        public int Status { get; set; }
        public int Seats { get; set; }
    }
}
