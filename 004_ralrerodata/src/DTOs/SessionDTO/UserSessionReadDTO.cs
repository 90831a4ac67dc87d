/*
 * A user's first and last names with the first and last times recorded for reading a session.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class UserSessionReadDTO
    {
        public int id { get; set; }
        public string name { get; set; }
        public string last_name { get; set; }
        public DateTime first_read { get; set; }
        public DateTime last_read { get; set; }

    }
}
