/*
 * Reads integration data (camera configuration, user microphones and integration users) through
 * the shared ralreRoClient.GetResource. Each method builds its path from the Endpoint prefix and
 * treats a null response as an error. Every exception is logged and then rethrown with the
 * original stack trace. The separate catch for missing credentials does the same as the general
 * catch.
 */
using ralrero.client.Exceptions;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.IntegrationDTO;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices
{
    internal class ralreRoIntegrationService : IeSesjaIntegrationService
    {
        /// <summary>
        /// Route prefix, so, for example, the camera path becomes
        /// "integration/camera/get-camera-configuration".
        /// </summary>
        private const string Endpoint = "integration";

        private readonly ILogger<ralreRoIntegrationService> _logger;
        private readonly ralreRoClient _client;

        public ralreRoIntegrationService(
            ILogger<ralreRoIntegrationService> logger,
            ralreRoClient client
        )
        {
            this._logger = logger;
            this._client = client;
        }

        /// <summary>
        /// Returns the camera list as GetResource deserializes it; only a null result is rejected,
        /// so an empty list passes through.
        /// </summary>
        public async Task<IEnumerable<CameraItemDTO>> GetCamerasConfiguration()
        {
            try
            {
                const string endpoint = $"{Endpoint}/camera/get-camera-configuration";
                var result = await _client.GetResource<IEnumerable<CameraItemDTO>>(endpoint);
                // This throw happens inside the try, so the general catch logs it and rethrows it.
                // ArgumentNullException stores this single string as its ParamName.
                return result ?? throw new ArgumentNullException("Nie pobrano danych");
            }
            catch (ralreRoMissingCredentialException e)
            {
                // Logs and rethrows with a bare throw, so callers can still catch
                // ralreRoMissingCredentialException by type.
                _logger.LogError(e, "Błąd podczas GetCamerasConfiguration()");
                throw;
            }
            catch (Exception e)
            {
                // Catches everything else, including the ArgumentNullException from the null check
                // above.
                _logger.LogError(e, "Błąd podczas GetCamerasConfiguration()");
                throw;
            }
        }

        /// <summary>
        /// Fetches "integration/microphone/get-user-mics"; a null result throws, while an empty
        /// list is returned unchanged.
        /// </summary>
        public async Task<IEnumerable<UserMicrophoneDTO>> GetUserMicrophone()
        {
            try
            {
                const string endpoint = $"{Endpoint}/microphone/get-user-mics";
                var result = await _client.GetResource<IEnumerable<UserMicrophoneDTO>>(endpoint);
                // Same null rule as the camera call: the throw is logged by the general catch and
                // then propagates.
                return result ?? throw new ArgumentNullException("Nie pobrano danych");
            }
            catch (ralreRoMissingCredentialException e)
            {
                _logger.LogError(e, "Błąd podczas GetUserMicrophone()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetUserMicrophone()");
                throw;
            }
        }

        /// <summary>
        /// Fetches "integration/user/get-user-integration" with the same null rejection, logging
        /// and rethrow as the other two methods.
        /// </summary>
        public async Task<IEnumerable<IntegrationUserDTO>> GetUsersIntegration()
        {
            try
            {
                const string endpoint = $"{Endpoint}/user/get-user-integration";
                var result = await _client.GetResource<IEnumerable<IntegrationUserDTO>>(endpoint);
                // An empty collection is a valid result here; only null becomes an exception.
                return result ?? throw new ArgumentNullException("Nie pobrano danych");
            }
            catch (ralreRoMissingCredentialException e)
            {
                _logger.LogError(e, "Błąd podczas GetUsersIntegration()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetUsersIntegration()");
                throw;
            }
        }

    }
}
