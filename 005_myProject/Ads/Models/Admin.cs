namespace MyProject.Models
{
    /// <summary>An administrator; logs in on Admi/Logi by Name and password.</summary>
    public class Admin
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string userName { get; set; }
        public string Email { get; set; }
        public string password { get; set; }
    }
}
