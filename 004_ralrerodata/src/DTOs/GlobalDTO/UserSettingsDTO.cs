/*
 * The same two string properties as UserEmailAccountSettingsDTO, in a separate type.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserSettingsDTO
    {
        public string? UserEmailSenderName { get; set; }
        public string? UserReplyToEmail { get; set; }
    }
}
