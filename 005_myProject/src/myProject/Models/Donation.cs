/*
 * Flat record of one donation that pairs donor and acceptor names, phones, addresses, genders and
 * ages with a single blood group. Both ages are nullable, so a row may omit them. It is exposed
 * through the Donations set.
 */
namespace MyProject.Models
{
    using System;
    
    public class Donation
    {
        public int DonationId { get; set; }
        public string DonorName { get; set; }
        public string AcceptorName { get; set; }
        public string DonorPhone { get; set; }
        public string AcceptorPhone { get; set; }
        public string DonorAddress { get; set; }
        public string AcceptorAddress { get; set; }
        public string BloodGrp { get; set; }
        public string DonorGender { get; set; }
        public string AcceptorGender { get; set; }
        public Nullable<int> DonorAge { get; set; }
        public Nullable<int> AcceptorAge { get; set; }
    }
}
