/*
 * One voter's names, presence, exclusion, Gadmin flag and answer. Response is a short that reads
 * 0, the value of VotingResponseType.NoVote, unless set; Option and ResponseId may be null.
 */
namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingUsers
    {
        public bool? Excluded { get; set; }
        public string? FirstName { get; set; }
        public bool Gadmin { get; set; }
        public string? LastName { get; set; }
        public int? Option { get; set; }
        public bool Presence { get; set; }
        public short Response { get; set; }
        public int? ResponseId { get; set; }
        public int UserId { get; set; }
    }
}
