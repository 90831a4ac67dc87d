/*
 * A people type with its name, meeting name, resolution schema and resolution name, and flags for
 * numbered meetings and registry use.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class PeopleTypeItemDTO
    {
        public string? name { get; set; }
        public string? meeting_name { get; set; }
        public string? resulution_schema { get; set; }
        public string? resolution_name { get; set; }
        public bool is_meeting_numbered { get; set; }
        public bool is_registry { get; set; }
    }
}
