/*
 * A voting's per-option counts with a save time; results has no default and is null until set.
 */
namespace ralrero.data.DTOs.VotingDTO
{
    public class BlockVotingResultsDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
        public List<BlockOptionsResultsDTO> results { get; set; }
        public DateTime? SaveTime { get; set; }
    }
}
