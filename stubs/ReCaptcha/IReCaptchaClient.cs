// Stand-in for the MWC.ReCaptcha.Client package (not served by any package source): the captcha check that UserService calls.
using MWC.ReCaptcha.Client.Models;

namespace MWC.ReCaptcha.Client.Interfaces
{
    public interface IReCaptchaClient
    {
        Task<RecaptchaResponse> Validate(string token, string host);
    }
}
