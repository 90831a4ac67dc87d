/*
 * Reads session data through ralreRoClient.GetResource. The integration list turns a null response
 * into an empty sequence, while a single session is returned exactly as fetched. Both methods log
 * failures and rethrow them with the original stack trace; the missing-credential catch behaves
 * the same as the general catch.
 */
using ralrero.client.Exceptions;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices
{
    internal class ralreRoSessionService : IeSesjaSessionService
    {
        private readonly ILogger<ralreRoSessionService> _logger;
        private readonly ralreRoClient _client;

        public ralreRoSessionService(
            ILogger<ralreRoSessionService> logger,
            ralreRoClient client
        )
        {
            this._logger = logger;
            this._client = client;
        }

        /// <summary>
        /// Reads "integration/sessions"; unlike the integration service, a null response is treated
        /// as no sessions.
        /// </summary>
        public async Task<IEnumerable<SessionDTO>> GetAllForIntegration()
        {
            try
            {
                const string endpoint = "integration/sessions";
                var result = await _client.GetResource<IEnumerable<SessionDTO>>(endpoint);
                // Null becomes an empty sequence, so callers can enumerate the result without a
                // null check.
                return result ?? Enumerable.Empty<SessionDTO>();
            }
            catch (ralreRoMissingCredentialException e)
            {
                _logger.LogError(e, "Błąd podczas GetAllForIntegration()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetAllForIntegration()");
                throw;
            }
        }

        /// <summary>
        /// Returns the session for sessionId without a null check, so a null from GetResource
        /// reaches the caller.
        /// </summary>
        public async Task<SessionDTO> GetSession(int sessionId)
        {
            try
            {
                // The {0} placeholder is passed unfilled, with sessionId as a separate argument to
                // GetResource.
                const string endpoint = "Session/sessions/{0}";
                return await _client.GetResource<SessionDTO>(endpoint, sessionId);
            }
            catch (ralreRoMissingCredentialException e)
            {
                // The second $ is literal, so for sessionId 42 the message reads
                // "GetSession($42)".
                _logger.LogError(e, $"Błąd podczas GetSession(${sessionId})");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, $"Błąd podczas GetSession(${sessionId})");
                throw;
            }
        }
    }
}
