// Stand-in for the MWC.ReCaptcha.Client package: the answer of a captcha check.
namespace MWC.ReCaptcha.Client.Models
{
    public class RecaptchaResponse
    {
        public bool Success { get; set; }
        public List<string> ErrorCodes { get; set; } = new List<string>();
    }
}
