/*
 * Holds two free-text answers tied to an acceptor id, exposed through the AcceptorAnswers set.
 */
namespace MyProject.Models
{
    public class AcceptorAnswer
    {
        public int AccepId { get; set; }
        public string Ans1 { get; set; }
        public string Ans2 { get; set; }
    }
}
