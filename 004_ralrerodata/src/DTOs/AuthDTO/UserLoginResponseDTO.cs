/*
 * Full login answer: token fields with expiry, account errors and settings, client logo and
 * settings, modules, privileges and user data. The integration login uses only access_token and
 * user, and unwraps both with null-forgiving operators.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.UserDTO;

namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginResponseDTO
    {
        public string? access_token { get; set; }
        public IEnumerable<UserAccountErrorDTO>? accountErrors { get; set; }
        public UserLoginAccountSettingsDTO? accountSettings { get; set; }
        public string? ClientLogo { get; set; }
        public ClientSettingsDTO? clientSettings { get; set; }
        public int expires_in { get; set; }
        public ModuleDTO? modules { get; set; }
        public PrivilegesDTO? priv { get; set; }
        public string? token_type { get; set; }
        public UserLoginDataDTO? user { get; set; }
        public UserSettingsDTO? userAccountSettings { get; set; }
    }
}
