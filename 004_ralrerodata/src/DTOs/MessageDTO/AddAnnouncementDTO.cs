/*
 * Carries the input for adding an announcement. Only Title has [Required], so model validation
 * rejects a missing title and lets every other field be left unset.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.DTOs.MessageDTO
{
    public class AddAnnouncementDTO
    {
        public int Id { get; set; }
        [Required]
        public string Title { get; set; }
        public string Description { get; set; }
        public bool? IsInCalendar { get; set; }
        public DateTime? MeetingDate { get; set; }
        public short? Status { get; set; }
        /// <summary>
        /// Users and Groups hold integer ids and have no initializer, so each is null when the
        /// input omits it.
        /// </summary>
        public List<int> Users { get; set; }
        public List<int> Groups { get; set; }
        public DateTime? AddTime { get; set; }
        public string? AddTimeHours { get; set; }
        public bool? SendSms { get; set; }
        public bool? SendEmail { get; set; }
    }
}
