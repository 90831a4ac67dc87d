/*
 * Holds message text in Description and a nullable list of integer ids; either may be null.
 */
namespace ralrero.data.DTOs.MessageDTO
{
    public class SendMessageDTO
    {
        public string? Description { get; set; }
        public List<int>? ids { get; set; }
    }
}
