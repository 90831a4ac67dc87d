/*
 * A person's Id, name and surname with an IsPresence flag that reads false unless set.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class PresenceItemDTO
    {
        public bool IsPresence { get; set; }
        public string? Name { get; set; }
        public string? Surname { get; set; }
        public int Id { get; set; }
    }
}
