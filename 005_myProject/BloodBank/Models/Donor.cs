namespace MyProject.Models
{
    /// <summary>A blood donor; logs in through userss by Name and Password.</summary>
    public class Donor
    {
        public int DonorId { get; set; }
        public string Name { get; set; }
        public string Password { get; set; }
        public string Phone { get; set; }
        public string BloodGrp { get; set; }
        public string Status { get; set; }
        public string Availability { get; set; }
    }
}
