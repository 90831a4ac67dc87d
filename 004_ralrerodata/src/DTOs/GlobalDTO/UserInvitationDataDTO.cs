/*
 * Header and footer text for an invitation, with an integer Id.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserInvitationDataDTO
    {
        public string? Footer { get; set; }
        public string? Header { get; set; }
        public int Id { get; set; }
    }
}
