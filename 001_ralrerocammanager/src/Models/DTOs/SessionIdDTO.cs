/*
 * Wraps a single integer session id as a transfer object.
 */
namespace ralrero.cammanager.Models.DTOs
{
    public class SessionIdDTO
    {
        public int SessionId { get; set; }
    }
}
