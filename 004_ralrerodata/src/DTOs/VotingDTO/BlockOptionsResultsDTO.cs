/*
 * An option's Id and Name with a short Count, at most 32767.
 */
namespace ralrero.data.DTOs.VotingDTO
{
    public class BlockOptionsResultsDTO
    {
        public short Count { get; set; }
        public int Id { get; set; }
        public string? Name { get; set; }
    }
}
