/*
 * Group entry with name, color, integer type and id, a has_sessions flag, and a default name and
 * place for its sessions.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class GroupItemDTO
    {
        public string? session_default_name { get; set; }
        public string? color { get; set; }
        public bool has_sessions { get; set; }
        public string? name { get; set; }
        public string? session_default_place { get; set; }
        public int type { get; set; }
        public int id { get; set; }
    }
}
