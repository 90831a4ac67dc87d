/*
 * A user's public details: club, constituency and its description, duty, e-mail, Epulap and phone.
 * Id and Lid are plain ints, 0 when not set.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserPublicInfoDTO
    {
        public string? Club { get; set; }
        public string? Constituency { get; set; }
        public string? ConstituencyDescription { get; set; }
        public string? Duty { get; set; }
        public string? Email { get; set; }
        public string? Epulap { get; set; }
        public int Id { get; set; }
        public int Lid { get; set; }
        public string? Phone { get; set; }
    }
}
