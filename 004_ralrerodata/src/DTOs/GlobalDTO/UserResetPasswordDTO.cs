/*
 * A new password typed twice, with a Token and a captcha token, all strings.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserResetPasswordDTO
    {
        public string? Password { get; set; }
        public string? PasswordConfirm { get; set; }
        public string? ReCaptchToken { get; set; }
        public string? Token { get; set; }
    }
}
