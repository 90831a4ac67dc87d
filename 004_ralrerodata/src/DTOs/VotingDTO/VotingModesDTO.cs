/*
 * A mode with a nullable Id and Taken and Type strings.
 */
namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingModesDTO
    {
        public int? Id { get; set; }
        public string? Taken { get; set; }
        public string? Type { get; set; }
    }
}
