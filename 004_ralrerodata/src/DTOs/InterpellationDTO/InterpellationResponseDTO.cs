/*
 * A response's body, author and time, with a public flag that may be null.
 */
namespace ralrero.data.DTOs.InterpellationDTO
{
    public class InterpellationResponseDTO
    {
        public string? Body { get; set; }
        public int Id { get; set; }
        public bool? isPublic { get; set; }
        public string? Author { get; set; }
        public DateTime? Time { get; set; }
    }
}
