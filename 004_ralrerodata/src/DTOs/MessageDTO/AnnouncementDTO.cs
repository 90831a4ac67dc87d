/*
 * Full announcement shape as read back. It adds Author, attached Files, a Shows count, timestamps
 * and a Show flag to the add form, and lists Users and Groups as sequences instead of lists.
 */
using ralrero.data.DTOs.GlobalDTO;
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.DTOs.MessageDTO
{
    public class AnnouncementDTO
    {
        public int Id { get; set; }
        public string? Author { get; set; }
        [Required]
        public string Title { get; set; }
        [Required]
        public string Description { get; set; }
        public bool? IsInCalendar { get; set; }
        /// <summary>
        /// [Required] on a nullable DateTime makes validation fail when the value is null, even
        /// though the property type allows null.
        /// </summary>
        [Required]
        public DateTime? MeetingDate { get; set; }
        public short? Status { get; set; }
        public IEnumerable<int> Users { get; set; }
        public IEnumerable<int> Groups { get; set; }
        public IEnumerable<AnnoFilesDTO> Files { get; set; }
        public int? Shows { get; set; }
        public DateTime? AddTime { get; set; }
        public DateTime? LastUpdateTime { get; set; }
        public bool Show { get; set; }
    }
}
