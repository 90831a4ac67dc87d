/*
 * Combines a session's id, name, date and client name with its BasicProtocolDTO entries; the list
 * may be null.
 */
namespace ralrero.data.DTOs.ProtocolDTO
{
    public class MainProtocolObjectDTO
    {
        public int? SessionId { get; set; }
        public string? SessionName { get; set; }
        public DateTime? SessionDate { get; set; }
        public string? ClientName { get; set; }
        public List<BasicProtocolDTO>? Protocols { get; set; }
    }
}
