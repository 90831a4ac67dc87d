/*
 * A minimal calendar entry: an Id with an optional Name and Date.
 */
namespace ralrero.data.DTOs.MessageDTO
{
    public class AnnouncementCalendarDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
        public DateTime? Date { get; set; }
    }
}
