/*
 * Form input for creating or editing an agenda item, where only name is [Required]. parent_id
 * places it under another item. Groups are sent as id lists, not as the nested group objects that
 * AgendaDTO returns.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.DTOs.SessionDTO
{
    public class AgendaFormDTO
    {
        public int id { get; set; }

        public int? parent_id { get; set; }

        [Required]
        public string name { get; set; }

        public int? order { get; set; }

        public bool? is_done { get; set; }

        public DateTime? done_at { get; set; }

        public bool? is_taken_off { get; set; }

        public string? applicant_name { get; set; }

        public string? reporter_name { get; set; }

        public string? description { get; set; }

        public string? number { get; set; }

        public bool? is_hidden { get; set; }
        public List<AttachmentDTO>? attachments { get; set; }
        public List<int>? responsible_group_ids { get; set; }
        public List<int>? opinion_group_ids { get; set; }

        /// <summary>
        /// Reads 0 when omitted, because the property is a non-nullable int.
        /// </summary>
        public int disscussion_profile_id { get; set; }
    }
}
