/*
 * A batch of votings for Sid. Answers, Votings and VotingGlobal have no initializer and stay null
 * unless supplied.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class AddMultipleVotingsDTO
    {
        public List<string> Answers { get; set; }
        public string? Name { get; set; }
        public int Sid { get; set; }
        public addVotingDTO VotingGlobal { get; set; }
        public List<string> Votings { get; set; }
    }
}
