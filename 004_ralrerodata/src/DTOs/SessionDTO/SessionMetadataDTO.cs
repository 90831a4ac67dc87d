/*
 * Session metadata in snake_case form: numbering format, number, signature, place and times.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionMetadataDTO
    {
        public int id { get; set; }

        public string name { get; set; } = String.Empty;

        public AgendaPointNumbering? session_numbering_format { get; set; }

        public int number { get; set; }

        public bool isNumberSession { get; set; }

        public string? signature { get; set; }

        /// <summary>
        /// meeting_time is a string while meeting_date is a DateTime, so the date and the time
        /// travel separately.
        /// </summary>
        public string meeting_time { get; set; }

        public string? meeting_place { get; set; }

        public DateTime meeting_date { get; set; }

        public DateTime added_time { get; set; }

        public DateTime last_edit_time { get; set; }

        /// <summary>
        /// publication_date and end_meeting_date are nullable; the other dates read
        /// DateTime.MinValue when not set.
        /// </summary>
        public DateTime? publication_date { get; set; }

        public DateTime? end_meeting_date { get; set; }
    }
}
