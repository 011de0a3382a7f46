/*
 * Pairs a train string with a station string under an integer Id.
 */
namespace myproject.Models
{
    public class Trainstop
    {
        public int Id { get; set; }
        public string train { get; set; }
        public string station { get; set; }
    }
}
