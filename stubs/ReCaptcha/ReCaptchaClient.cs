// Stand-in for the MWC.ReCaptcha.Client package: no captcha service is reachable here, so a token
// passes when it is not empty.
using MWC.ReCaptcha.Client.Interfaces;
using MWC.ReCaptcha.Client.Models;

namespace MWC.ReCaptcha.Client
{
    public class ReCaptchaClient : IReCaptchaClient
    {
        public Task<RecaptchaResponse> Validate(string token, string host)
        {
            var response = new RecaptchaResponse { Success = !string.IsNullOrWhiteSpace(token) };
            if (!response.Success)
            {
                response.ErrorCodes.Add("missing-input-response");
            }
            return Task.FromResult(response);
        }
    }
}
