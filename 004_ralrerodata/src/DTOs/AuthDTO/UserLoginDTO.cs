/*
 * Login and password body that the integration-login route passes to IAuthService.Login.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginDTO
    {
        public string? Login { get; set; }
        public string? Password { get; set; }
    }
}
