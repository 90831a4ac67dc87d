/*
 * A voting's totals: user count, qualified and statutory majority, result message, option results,
 * and the voter and excluded-voter lists. options has no default, so it is null until set.
 */
namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingSummaryResultsDTO
    {
        public int all_users { get; set; }
        public List<VotingUsers>? excluded_users { get; set; }
        public string? msg_result { get; set; }
        public List<VotingOptionsDTO> options { get; set; }
        public int qualified_majority { get; set; }
        public int statutory_majority { get; set; }
        public List<VotingUsers>? users { get; set; }
    }
}
