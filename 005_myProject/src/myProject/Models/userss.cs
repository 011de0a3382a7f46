/*
 * Login row holding a name, password, nullable access level and user type; the donor controller
 * finds a donor's row by matching name and password.
 */
namespace MyProject.Models
{
    using System;
    
    public class userss
    {
        public int UId { get; set; }
        public string Name { get; set; }
        public string Password { get; set; }
        public Nullable<int> AccessLevel { get; set; }
        public string UserType { get; set; }
    }
}
