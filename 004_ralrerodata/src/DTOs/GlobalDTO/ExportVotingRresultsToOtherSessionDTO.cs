namespace ralrero.data.DTOs.GlobalDTO
{
    public class ExportVotingRresultsToOtherSessionDTO
    {
        public string? Name { get; set; }
        public int? PointFrom { get; set; }
        public string? PointTo { get; set; }
        public string? SidTo { get; set; }
        public int VotingId { get; set; }
    }
}
