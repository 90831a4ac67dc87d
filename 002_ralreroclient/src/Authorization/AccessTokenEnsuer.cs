using ralrero.client.Authorization.Interfaces;
using ralrero.client.ResourceServices.Interfaces;

namespace ralrero.client.Authorization;

/// <summary>
/// Pobiera token dostępu z danych logowania przechowywanych przez menedżera poświadczeń
/// </summary>
internal class AccessTokenEnsuer : IAccessTokenEnsuer
{
    private readonly IeSesjaCredentialManagerService _credentialManager;

    public AccessTokenEnsuer(IeSesjaCredentialManagerService credentialManager)
    {
        _credentialManager = credentialManager;
    }

    public string? GetAccessToken()
    {
        return _credentialManager.GetAccessToken();
    }
}
