/*
 * A voting's name, mode, options and status, with SessionId and PointId. Status is a raw short,
 * not an enum, and IsPublic reads false unless set.
 */
using ralrero.data.DTOs.VotingDTO;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class VotingMetadataDTO
    {
        public int ExcludedCount { get; set; }
        public int Id { get; set; }
        public bool IsPublic { get; set; }
        public VotingModesDTO? Mode { get; set; }
        public string? Name { get; set; }
        public List<VotingOptionsDTO>? Options { get; set; }
        public int PointId { get; set; }
        public int SessionId { get; set; }
        public short Status { get; set; }
    }
}
