/*
 * A user's login, names, avatar, password typed twice and visit data; Id may be null, while Lid is
 * a plain int that reads 0 when not set.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserToEditDTO
    {
        public string? FirstName { get; set; }
        public int? Id { get; set; }
        public string? LastName { get; set; }
        public int Lid { get; set; }
        public string? Login { get; set; }
        public string? Password { get; set; }
        public string? Password2 { get; set; }
        public string? Avatar { get; set; }
        public DateTime? LastLoginDate { get; set; }
        public int? VisitsCount { get; set; }
    }
}
