/*
 * Form input for creating or editing a session. meeting_date and meeting_time are [Required]
 * strings, and every other field is optional.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionFormDTO
    {
        public string? name { get; set; }
        
        public int? number { get; set; }
        
        public string? signature { get; set; }
        
        public string? meeting_place { get; set; }
        
        [Required]
        public string meeting_date { get; set; }
        
        [Required]
        public string meeting_time { get; set; }
        
        public string? end_meeting_date { get; set; }
        
        public bool? is_authorized { get; set; }
        
        public bool? is_published { get; set; }
        
        public bool? is_public { get; set; }

        /// <summary>
        /// default(List&lt;int&gt;) is null, so group_ids stays null unless the form sends it.
        /// </summary>
        public List<int>? group_ids { get; set; } = default(List<int>);
    }
}
