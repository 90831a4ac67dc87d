/*
 * Requests the camera layout from the integration endpoint. A null result is turned into an
 * exception, so a caller gets layout data or an exception despite the nullable return type.
 */
using ralrero.client.Exceptions;
using ralrero.client.ResourceServices.Interfaces;
using ralrero.data.DTOs.IntegrationDTO;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices;

internal sealed class ralreRoCameraLayoutService : IeSesjaCameraLayoutService
{
    private const string Controller = "integration";
    private const string GetLayout = $"camera/get-layout-data";

    private readonly ILogger<ralreRoCameraLayoutService> _logger;
    private readonly ralreRoClient _client;

    public ralreRoCameraLayoutService(ILogger<ralreRoCameraLayoutService> logger, ralreRoClient client)
    {
        _logger = logger;
        _client = client;
    }


    /// <summary>
    /// Pobierz raster kamer
    /// </summary>
    /// <returns>Masz kamer</returns>
    public async Task<CameraLayoutDTO?> GetCameraLayout()
    {
        try
        {
            // A body that deserializes to null becomes a plain Exception, which the second catch
            // logs and rethrows.
            return await _client.GetResource<CameraLayoutDTO>($"integration/camera/get-layout-data") ?? throw new Exception("No data response");
        }
        catch (ralreRoMissingCredentialException ex)
        {
            _logger.LogError(ex, "Błąd podczas GetCameraLayout()");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas GetCameraLayout()");
            throw;
        }
    }

}
