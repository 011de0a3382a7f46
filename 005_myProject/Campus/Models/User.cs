namespace MYproject.Models
{
    /// <summary>
    /// An account of AccounDBEntities' Users table. Password is not stored here: UserRepository
    /// hands it to WebSecurity, which keeps its hash in webpages_Membership.
    /// </summary>
    public class User
    {
        public int UserId { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
    }
}
