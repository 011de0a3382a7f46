/*
 * Fare record keyed by ReceiptId, with source, dest and Class strings; fareRate is also a string,
 * not a number.
 */
namespace myproject.Models
{
    public class Fare
    {
        public int ReceiptId { get; set; }
        public string source { get; set; }
        public string dest { get; set; }
        public string Class { get; set; }
        public string fareRate { get; set; }
    }
}
