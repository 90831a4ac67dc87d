/*
 * A person's names and Id with counts of presence, absence, late arrival and exit, each 0 when not
 * set.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class UserPresenceDTO
    {
        public int Absence { get; set; }
        public int Exit { get; set; }
        public string? FirstName { get; set; }
        public int Id { get; set; }
        public string? LastName { get; set; }
        public int Late { get; set; }
        public int Presence { get; set; }
    }
}
