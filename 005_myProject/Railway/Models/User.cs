namespace myproject.Models
{
    /// <summary>
    /// Login with its role: "admin", "staff" or "user" (a registered customer).
    /// </summary>
    public class User
    {
        public int Id { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public string Role { get; set; }
    }
}
