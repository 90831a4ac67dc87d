/*
 * Signs in to the remote service, either with a credentials DTO or with an SSO token, and records
 * the accepted login response in the credential manager. That manager is registered as a
 * singleton, so every other service sees the same login. Both login methods post through
 * ralreRoClient.AddResource, reject a null body or an empty Token, and only then store the
 * response. SetSessionId only writes into the stored login data, so a login must have succeeded
 * before it is called.
 */
using ralrero.client.Exceptions;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.IntegrationDTO;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices;

internal class ralreRoAuthService : IeSesjaAuthService
{
    private readonly ILogger<ralreRoAuthService> _logger;
    private readonly ralreRoClient _client;
    private readonly IeSesjaCredentialManagerService _ralreRoCredentialManager;

    public ralreRoAuthService(ILogger<ralreRoAuthService> logger, ralreRoClient client, IeSesjaCredentialManagerService ralreRoCredentialManager)
    {
        _logger = logger;
        _client = client;
        _ralreRoCredentialManager = ralreRoCredentialManager;
    }

    /// <summary>
    /// Logowanie
    /// </summary>
    /// <param name="request"></param>
    /// <returns></returns>
    public async Task<UserIntegrationLoginDTO> Login(UserLoginDTO request)
    {
        try
        {
            // The response body is deserialized into UserIntegrationLoginDTO, and a non-success
            // status throws ralreRoException before any check below runs.
            var result = await _client.AddResource<UserIntegrationLoginDTO, UserLoginDTO>($"auth/integration-login", request);
            // A null result here means the response body deserialized to null, for example a body
            // holding only a JSON null.
            if (result == null)
                throw new ArgumentNullException("Nie otrzymano odpowiedzi od systemu zewnętrznego");

            // Checking Token before SetLoginData keeps a response with an empty token from
            // replacing the stored credentials.
            if (string.IsNullOrEmpty(result.Token))
                throw new ralreRoInvalidAccessTokenException("Otrzymany token jest pusty");

            _ralreRoCredentialManager.SetLoginData(result);
            return result;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"Błąd podczas Login()");
            // A bare throw keeps the original exception type and stack trace, so callers can still
            // catch ralreRoException or ralreRoInvalidAccessTokenException.
            throw;
        }
    }


    /// <summary>
    /// Logowanie sso
    /// </summary>
    /// <param name="token"></param>
    /// <returns></returns>
    public async Task<UserIntegrationLoginDTO> LoginSSO(string token)
    {
        try
        {
            // Follows the same flow as Login, but wraps the SSO token in a DTO and exchanges it
            // for login data at the SSO endpoint.
            var result = await _client.AddResource<UserIntegrationLoginDTO, IntegrtionSssoAuthDTO>($"auth/integration-login-sso", new IntegrtionSssoAuthDTO { Token = token});
            if (result == null)
                throw new ArgumentNullException("Nie otrzymano odpowiedzi od systemu zewnętrznego");

            if (string.IsNullOrEmpty(result.Token))
                throw new ralreRoInvalidAccessTokenException("Otrzymany token jest pusty");

            _ralreRoCredentialManager.SetLoginData(result);
            return result;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas LoginSSO()");
            throw;
        }
    }

    /// <summary>
    /// Ustawienie id sesji integracyjnej
    /// </summary>
    /// <param name="sessionId"></param>
    /// <returns></returns>
    public async Task<bool> SetSessionId(int sessionId)
    {
        try
        {
            // The credential manager throws NullReferenceException when no login data is stored;
            // that exception is logged and rethrown, so true is returned only after the id was
            // written.
            _ralreRoCredentialManager.SetSessionId(sessionId);
            return true;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"Błąd podczas przyspisania id sesji({sessionId})");
            throw;
        }
    }
}
