/*
 * Declares login variants that return UserLoginResponseDTO, plus token refresh, logout, PIN
 * unlock, credential checks and token issuing.
 */
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.Services.Interfaces;

public interface IAuthService
{
    Task<UserLoginResponseDTO> Login(UserLoginDTO request);

    Task<UserLoginResponseDTO> Me(string accessToken, UserDTO currentUser);

    Task Logout(UserDTO currentUser, string schema);

    Task<UserLoginResponseRefreshDTO> RefreshToken(UserDTO userDTO);

    /// <summary>
    /// ValidatePassword is the only synchronous member here and compares the two strings it is
    /// given.
    /// </summary>
    bool ValidatePassword(string password, string confirmPassword);

    Task<bool> UnlockApplication(string pin, UserDTO currentUser);

    Task<bool> ValidateCurrentUser(string login, string password);

    Task<string> GetMwcSsoToken(MwcSsoTokenRequestDTO request);

    Task<UserLoginResponseDTO> MwcSsoLogin(MwcInternalSsoTokenRequestDTO request);
}
