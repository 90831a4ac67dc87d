/*
 * Two flat announcement shapes: AnnoFilesDTO describes one file and is the element type of
 * AnnouncementDTO.Files, and AnnoLogsDTO pairs a user with Time and LastTime values.
 */
namespace ralrero.data.DTOs.MessageDTO
{
    public class AnnoFilesDTO
    {
        public int? Id { get; set; }
        public DateTime? Time { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string? Roz { get; set; }
        public int? Kid { get; set; }
    }

    public class AnnoLogsDTO
    {
        public int? Id { get; set; }
        public int? Uid { get; set; }
        public string? User { get; set; }
        public DateTime? Time { get; set; }
        public DateTime? LastTime { get; set; }
    }
}
