/*
 * A person's presence flag and names, plus Lid and a presence time kept as a string.
 */
namespace ralrero.data.DTOs.InteractiveDTO
{
    public class PresenceItemTimeDTO
    {
        public int Id { get; set; }
        public bool IsPresence { get; set; }
        public int Lid { get; set; }
        public string? Name { get; set; }
        public string? PresesnceTime { get; set; }
        public string? Surname { get; set; }
    }
}
