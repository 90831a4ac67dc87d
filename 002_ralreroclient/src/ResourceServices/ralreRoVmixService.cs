/*
 * Manages vMix settings under the "integration" controller. Create and update post the model
 * through AddResource, expect a bool back, and on true re-fetch the stored settings with
 * GetvMixSettings; on false they throw. Delete addresses the record by id in the path. All
 * failures are logged and rethrown; the log text of every method names GetvMixSettings(), so only
 * the stack trace tells them apart.
 */
using ralrero.client.Exceptions;
using ralrero.client.Models.Settings;
using ralrero.client.ResourceServices.Interfaces;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices
{
    internal class ralreRoVmixService : IeSesjaVmixService
    {
        /// <summary>
        /// Controller and action names are joined with "/", so the get path is
        /// "integration/camera/get-vmix".
        /// </summary>
        private const string Controller= "integration";
        private const string GetAction = "camera/get-vmix";
        private const string AddAction = "camera/add-vmix";
        private const string UpdateAction = "camera/update-vmix";
        private const string DeleteAction = "camera/delete-vmix";

        private readonly ILogger<ralreRoVmixService> _logger;
        private readonly ralreRoClient _client;

        public ralreRoVmixService(
            ILogger<ralreRoVmixService> logger,
            ralreRoClient client
        )
        {
            this._logger = logger;
            this._client = client;
        }

        /// <summary>
        /// Returns the settings re-read from the server, not the model passed in.
        /// </summary>
        public async Task<vMixDTO> CreatevMixSettings(vMixDTO model)
        {
            try
            {                
                // The bool is the server's success flag for the add action.
                var result = await _client.AddResource<bool, vMixDTO>($"{Controller}/{AddAction}", model);
                // If the follow-up GetvMixSettings fails, its own catch logs the error, and this
                // method's catch logs it a second time.
                if (result)
                    return await GetvMixSettings();
                else
                   throw new Exception("Nie udało wykonać akcji CreatevMixSettings");                    
            }
            catch (ralreRoMissingCredentialException e)
            {
                // Logs and rethrows missing-credential failures unchanged, exactly as the general
                // catch does.
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
        }

        /// <summary>
        /// Sends the delete for the id given, for example "integration/camera/delete-vmix/5" for id
        /// 5, and returns nothing.
        /// </summary>
        public async Task DeletevMixSettings(int vMixId)
        {
            try
            {
                // Nothing is re-fetched after the delete; errors from DeleteResource are logged
                // and rethrown.
                await _client.DeleteResource($"{Controller}/{DeleteAction}/{vMixId}");                
            }
            catch (ralreRoMissingCredentialException e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
        }

        /// <summary>
        /// Returns whatever GetResource gives back, with no null check; Create and Update rely on
        /// this method for their results.
        /// </summary>
        public async Task<vMixDTO> GetvMixSettings()
        {
            try
            {
                const string endpoint = $"{Controller}/{GetAction}";
                // The path is a compile-time constant built from the controller and action
                // constants.
                return await _client.GetResource<vMixDTO>(endpoint);
            }
            catch (ralreRoMissingCredentialException e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
        }

        /// <summary>
        /// Update uses AddResource with the update route. A false result throws an exception whose
        /// text names CreatevMixSettings.
        /// </summary>
        public async Task<vMixDTO> UpdatevMixSettings(vMixDTO model)
        {
            try
            {
                // On true the stored settings are re-read, so the return value reflects the server
                // state rather than the model.
                var result = await _client.AddResource<bool, vMixDTO>($"{Controller}/{UpdateAction}", model);
                if (result)
                    return await GetvMixSettings();
                else
                    throw new Exception("Nie udało wykonać akcji CreatevMixSettings");
            }
            catch (ralreRoMissingCredentialException e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Błąd podczas GetvMixSettings()");
                throw;
            }
        }
    }
}
