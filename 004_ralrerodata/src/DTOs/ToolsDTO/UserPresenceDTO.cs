namespace ralrero.data.DTOs.ToolsDTO
{
    public class UserPresenceDTO
    {
        public string? Absence { get; set; }
        public string? Exit { get; set; }
        public string? FirstName { get; set; }
        public int Id { get; set; }
        public string? LastName { get; set; }
        public string? Late { get; set; }
        public string? Presence { get; set; }
    }
}
