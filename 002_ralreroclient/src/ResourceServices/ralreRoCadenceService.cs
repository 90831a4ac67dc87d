/*
 * Fetches a Cadence login token from the integration endpoint with the stored access token
 * attached. Because the requested type is string, ralreRoClient returns the raw response body
 * without JSON parsing, so any quotes in the body stay in the result.
 */
using ralrero.client.ResourceServices.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices;

internal class ralreRoCadenceService : IeSesjaCadenceService
{
    private readonly ILogger<ralreRoCadenceService> _logger;
    private readonly ralreRoClient _client;

    public ralreRoCadenceService(ILogger<ralreRoCadenceService> logger, ralreRoClient client)
    {
        _logger = logger;
        _client = client;
    }

    /// <summary>
    /// Pobierz token logowania Cadence
    /// </summary>
    /// <returns></returns>
    public async Task<string> GetCadenceToken()
    {
        try
        {
            return await _client.GetResource<string>("integration/others/cadence/get-token");
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"Cannot get cadence");
            throw;
        }
    }
}
