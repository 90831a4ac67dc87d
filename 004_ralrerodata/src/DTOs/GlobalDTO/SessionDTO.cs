/*
 * A session's details with its agenda items and groups, place, dates, number, name, Rodzaj and
 * signature. Most flags and dates are nullable, but is_end and is_authorized are plain bools that
 * read false unless set. Clone returns object, so callers cast it back to SessionDTO.
 */
using ralrero.data.DTOs.SessionDTO;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class SessionDTO
    {
        public List<AgendaDTO>? AgendaItems { get; set; }
        public string? comment { get; set; }
        public string? default_group_name { get; set; }
        public DateTime? end_meeting_date { get; set; }
        public List<GroupItemDTO>? Groups { get; set; }
        public int id { get; set; }
        public bool is_authorized { get; set; }
        public bool is_end { get; set; }
        /// <summary>
        /// is_public and is_published are nullable, so null, true and false are three distinct
        /// states, unlike is_end.
        /// </summary>
        public bool? is_public { get; set; }
        public bool? is_published { get; set; }
        public DateTime? meeting_date { get; set; }
        public string? meeting_place { get; set; }
        public string? name { get; set; }
        public int? number { get; set; }
        public string? Rodzaj { get; set; }
        public string? signature { get; set; }

        /// <summary>
        /// A shallow copy: lists such as Groups and AgendaItems are shared with the original.
        /// </summary>
        public object Clone() => MemberwiseClone();
    }
}
