/*
 * Plain data holder for an announcement: an integer Id plus title and Description text.
 */
namespace myproject.Models
{
    public class Announcement
    {
        public int Id { get; set; }
        public string title { get; set; }
        public string Description { get; set; }
    }
}
