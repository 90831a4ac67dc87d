/*
 * An e-mail address with a captcha token, both strings that may be null.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class UserForgotPasswordDTO
    {
        public string? CaptchaToken { get; set; }
        public string? Email { get; set; }
    }
}
