/*
 * Identifies a voting by VotingId, with PointFrom, PointTo, the target SidTo and a name.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class ExportVotingRresultsToOtherSessionDTO
    {
        public string? Name { get; set; }
        public int PointFrom { get; set; }
        public int PointTo { get; set; }
        public int SidTo { get; set; }
        public int VotingId { get; set; }
    }
}
