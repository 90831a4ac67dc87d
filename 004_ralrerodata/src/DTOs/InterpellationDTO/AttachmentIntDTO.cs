/*
 * An attachment's Id and Name.
 */
namespace ralrero.data.DTOs.InterpellationDTO
{
    public class AttachmentIntDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
    }
}
