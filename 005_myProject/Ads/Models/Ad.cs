namespace MyProject.Models
{
    /// <summary>A classified ad, posted by the user Uid.</summary>
    public class Ad
    {
        public int Id { get; set; }
        public int Uid { get; set; }
        public string Title { get; set; }
        public string Category { get; set; }
    }
}
