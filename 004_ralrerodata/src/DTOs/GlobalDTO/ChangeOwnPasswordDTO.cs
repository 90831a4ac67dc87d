/*
 * Holds the old password, the new password and its confirmation, all as nullable strings.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class ChangeOwnPasswordDTO
    {
        public string? ConfirmNewPassword { get; set; }
        public string? NewPassword { get; set; }
        public string? OldPassword { get; set; }
    }
}
