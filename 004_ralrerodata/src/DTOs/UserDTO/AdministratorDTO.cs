/*
 * An administrator's login, names, avatar and last login date, with Id and Lid as plain ints.
 */
namespace ralrero.data.DTOs.UserDTO
{
    public class AdministratorDTO
    {
        public string? Avatar { get; set; }
        public string? FirstName { get; set; }
        public int Id { get; set; }
        public DateTime? LastLoginDate { get; set; }
        public string? LastName { get; set; }
        public int Lid { get; set; }
        public string? Login { get; set; }
    }
}
