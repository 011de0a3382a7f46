/*
 * Holds two free-text answers tied to a donor id, exposed through the DonorAnswers set.
 */
namespace MyProject.Models
{
    public class DonorAnswer
    {
        public int DonId { get; set; }
        public string Ans1 { get; set; }
        public string Ans2 { get; set; }
    }
}
