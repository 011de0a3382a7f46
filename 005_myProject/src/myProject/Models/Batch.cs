/*
 * Batch entity: an integer id key and a batch name.
 */
namespace MYproject.Models
{
    public class Batch
    {
        public int id { get; set; }
        public string B_Name { get; set; }
    }
}
