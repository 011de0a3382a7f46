namespace MyProject.Models
{
    /// <summary>A patient asking for blood; logs in through userss by Name and Password.</summary>
    public class Acceptor
    {
        public int AcceptorId { get; set; }
        public string Name { get; set; }
        public string Password { get; set; }
        public string Phone { get; set; }
        public string BloodGrp { get; set; }
        public string Status { get; set; }
    }
}
