/*
 * Signs in to the external system by credentials or by SSO token, and sets the chosen session.
 */
using ralrero.data.DTOs.AuthDTO;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaAuthService
{
    Task<UserIntegrationLoginDTO> Login(UserLoginDTO request);
    Task<UserIntegrationLoginDTO> LoginSSO(string token);
    Task<bool> SetSessionId(int sessionId);
}
