/*
 * A sender name and reply-to address for a user's e-mail, both strings.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserEmailAccountSettingsDTO
    {
        public string? UserEmailSenderName { get; set; }
        public string? UserReplyToEmail { get; set; }
    }
}
