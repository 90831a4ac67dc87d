/*
 * Holds the login data, access token and current session id; AccessTokenEnsuer reads the token
 * from it and AuthController reads the session id.
 */
using ralrero.data.DTOs.AuthDTO;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaCredentialManagerService
{
    void Destroy();
    string? GetAccessToken();
    int? GetKid();
    int? GetRid();
    int? GetSessionId();
    void SetSessionId(int? sessionId);
    void SetLoginData(UserIntegrationLoginDTO loginResponse);
    string? GetHubAddress();
    UserIntegrationLoginDTO? GetLoginData();
}
