using System.ComponentModel.DataAnnotations;

namespace MyProject.Models
{
    /// <summary>A user signed up on SignUp/SignUp; both fields are required ("Some Field is Empty").</summary>
    public class User
    {
        public int Id { get; set; }
        [Required]
        public string UserName { get; set; }
        [Required]
        public string Passward { get; set; }
    }
}
