/*
 * A voting's live data: GType, mode, flags, answer limits, Pin and codes, session and point,
 * session time, status, result time and the list of VotingUsers.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingInteractiveDTO
    {
        public short GType { get; set; }
        public bool IsApplication { get; set; }
        public bool IsCheckPresence { get; set; }
        public bool IsPublic { get; set; }
        /// <summary>
        /// A short, not a bool, so it carries a number rather than a yes or no.
        /// </summary>
        public short IsQourun { get; set; }
        public bool IsRegistered { get; set; }
        /// <summary>
        /// MaxAnswers and MinAnswers are plain shorts that read 0 when not set, while addVotingDTO
        /// carries max and min as nullable shorts.
        /// </summary>
        public short MaxAnswers { get; set; }
        public short MinAnswers { get; set; }
        public VotingModesDTO? Mode { get; set; }
        public string? Name { get; set; }
        public string? Pin { get; set; }
        public int PointId { get; set; }
        public DateTime? ResultTimestamp { get; set; }
        public DateTime SessionDateTime { get; set; }
        public int SessionId { get; set; }
        /// <summary>
        /// Nullable here, unlike the plain short Status of VotingMetadataDTO.
        /// </summary>
        public VotingInteractiveStatus? Status { get; set; }
        public IEnumerable<VotingUsers>? Users { get; set; }
        public string? VoteCode { get; set; }
        public int VotingId { get; set; }
        public string? WCode { get; set; }
    }
}
