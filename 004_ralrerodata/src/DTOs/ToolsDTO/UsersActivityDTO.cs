/*
 * A user's names, visit count, and last login and last activity times, both times nullable.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class UsersActivityDTO
    {
        public string? FirstName { get; set; }
        public int Id { get; set; }
        public DateTime? LastActivity { get; set; }
        public DateTime? LastLoginDate { get; set; }
        public string? LastName { get; set; }
        public int VisitsCount { get; set; }
    }
}
