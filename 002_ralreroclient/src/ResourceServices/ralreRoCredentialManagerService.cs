/*
 * Holds the current login response and exposes its token, ids and hub address. The service is
 * registered as a singleton, so all services share one login state. Getters return null until
 * SetLoginData runs, and again after Destroy.
 */
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.AuthDTO;

namespace ralrero.client.ResourceServices;

internal class ralreRoCredentialManagerService : IeSesjaCredentialManagerService
{
    private UserIntegrationLoginDTO? _userData;
    private string? _password;
    private string? _username;

    public void Destroy()
    {
        _userData = null;
        _password = null;
        _username = null;
    }

    public string? GetAccessToken()
    {
        return _userData?.Token;
    }

    public int? GetKid()
    {
        return _userData?.Kid;
    }

    public int? GetRid()
    {
        return _userData?.Rid;
    }

    public int? GetSessionId()
    {
        return _userData?.SessionId;
    }

    public void SetSessionId(int? sessionId)
    {
        // Requires stored login data; it throws NullReferenceException if called before
        // SetLoginData or after Destroy.
        _userData!.SessionId = sessionId;
    }

    public void SetLoginData(UserIntegrationLoginDTO loginResponse)
    {
        _userData = loginResponse;

    }

    public string? GetHubAddress()
    {
        return _userData?.HubAddress;
    }

    public UserIntegrationLoginDTO? GetLoginData()
    {
        return _userData;
    }
}
