/*
 * Fetches the list of available camera types from the integration endpoint. A body that
 * deserializes to null is turned into an exception, and every failure is logged and rethrown
 * unchanged.
 */
using ralrero.client.Exceptions;
using ralrero.client.Models.Settings;
using ralrero.client.ResourceServices.Interfaces;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices;

internal class ralreRoCameraTypeService : IeSesjaCameraTypeService
{
    private const string Controller = "integration";
    private const string GetAction = $"camera/get-camera-types";

    private readonly ralreRoClient _client;
    private readonly ILogger<ralreRoCameraTypeService> _logger;

    public ralreRoCameraTypeService(ralreRoClient client, ILogger<ralreRoCameraTypeService> logger)
    {
        _client = client;
        _logger = logger;
    }

    /// <summary>
    /// Pobierz dostępne typy kamer
    /// </summary>
    /// <returns>Obiekt danych z systemu zewnętrznego</returns>
    public async Task<IEnumerable<CameraTypesDTO>> GetTypes()
    {
        try
        {
            // An empty JSON array yields an empty sequence and is returned as is; only a null body
            // reaches the throw.
            return await _client.GetResource<IEnumerable<CameraTypesDTO>>($"integration/{GetAction}") ?? throw new Exception("Nie udało się wykonać akcji GetCamera");
        }
        catch (ralreRoMissingCredentialException ex)
        {
            _logger.LogError(ex, "Błąd podczas GetCamera()");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas GetCamera()");
            throw;
        }
    }
}
