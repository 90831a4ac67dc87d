/*
 * Manages camera entries through the integration endpoints: listing, reading one, adding, updating
 * and deleting. Add and update post the camera DTO and then fetch the whole list again, so callers
 * get the refreshed list instead of the server's reply to the write. Reading and deleting a single
 * camera address it by two path segments, camera id first and camera position id second. Every
 * method logs failures and rethrows them.
 */
using ralrero.client.Exceptions;
using ralrero.client.Models.Settings;
using ralrero.client.ResourceServices.Interfaces;
using Microsoft.Extensions.Logging;

namespace ralrero.client.ResourceServices;

internal class ralreRoCameraSettingService : IeSesjaCameraSettingService
{
    private const string Controller = "integration";
    private const string GetAllAction = $"camera/get-camera-configuration";
    private const string GetAction = $"camera/get-camera"; // w parametrach id/id (kamera i stanowisko)
    private const string AddAction = $"camera/add-camera";
    private const string UpdateAction = $"camera/update-camera";
    private const string DeleteAction = $"camera/delete-camera"; // w parametrach id/id (kamera i stanowisko)

    private readonly ILogger<ralreRoCameraSettingService> _logger;
    private readonly ralreRoClient _client;

    public ralreRoCameraSettingService(ILogger<ralreRoCameraSettingService> logger, ralreRoClient client)
    {
        _logger = logger;
        _client = client;
    }

    /// <summary>
    /// Dodaj urządzenia (pakiet)
    /// </summary>
    /// <param name="cameraDTO"></param>
    /// <returns></returns>
    public async Task<IEnumerable<CameraItemDTO>> AddCamera(AddCameraDTO cameraDTO)
    {
        try
        {
            // The reply is deserialized as AddCameraDTO and discarded. A failed write throws
            // ralreRoException before the list is fetched.
            await _client.AddResource<AddCameraDTO, AddCameraDTO>($"integration/{AddAction}", cameraDTO);
            // If the write succeeds but GetAll fails, the exception still propagates, even though
            // the camera was already added on the server.
            return await GetAll();
        }
        catch (ralreRoMissingCredentialException ex)
        {
            _logger.LogError(ex, "Błąd podczas AddCamera()");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas AddCamera()");
            throw;
        }
    }

    /// <summary>
    /// Pobierz urządzenie
    /// </summary>
    /// <param name="cameraId"></param>
    /// <returns></returns>
    public async Task<AddCameraDTO> GetCamera(int cameraId, int cameraPositonId)
    {
        try
        {
            // For cameraId 5 and cameraPositonId 2, the request goes to
            // integration/camera/get-camera/5/2, and a null body becomes an exception.
            return await _client.GetResource<AddCameraDTO>($"{Controller}/{GetAction}/{cameraId}/{cameraPositonId}") ?? throw new Exception("Nie udało się wykonać akcji GetCamera");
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

    /// <summary>
    /// Usuń urządzenie
    /// </summary>
    /// <param name="cameraId"></param>
    /// <returns></returns>
    public async Task DeleteCamera(int cameraId, int cameraPositonId)
    {
        try
        {
            // The response is discarded. A non-success status throws ralreRoException from
            // DeleteResource, so normal completion means the server accepted the delete.
            _ = await _client.DeleteResource($"{Controller}/{DeleteAction}/{cameraId}/{cameraPositonId}");
        }
        catch (ralreRoMissingCredentialException ex)
        {
            _logger.LogError(ex, "Błąd podczas DeleteCamera()");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas DeleteCamera()");
            throw;
        }
    }

    /// <summary>
    /// Zaktualizuj urządzenia
    /// </summary>
    /// <param name="cameraDTO"></param>
    /// <returns></returns>
    public async Task<IEnumerable<CameraItemDTO>> UpdateCamera(AddCameraDTO cameraDTO)
    {
        try
        {
            // Update posts the same DTO type as add, but to the update endpoint, and likewise
            // returns the re-fetched list rather than the update reply.
            await _client.AddResource<AddCameraDTO, AddCameraDTO>($"integration/{UpdateAction}", cameraDTO);
            return await GetAll();
        }
        catch (ralreRoMissingCredentialException ex)
        {
            _logger.LogError(ex, "Błąd podczas UpdateCamera()");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas UpdateCamera()");
            throw;
        }
    }

    /// <summary>
    /// Pobierz listę urządzeń
    /// </summary>
    /// <returns></returns>
    public async Task<IEnumerable<CameraItemDTO>> GetAll()
    {
        try
        {
            // A null body becomes an exception, so callers never receive a null list. An empty
            // JSON array yields an empty sequence, which is returned normally.
            return await _client.GetResource<IEnumerable<CameraItemDTO>>($"integration/{GetAllAction}") ?? throw new Exception("Nie udało się wykonać akcji GetAll");
        }
        catch (ralreRoMissingCredentialException ex)
        {
            _logger.LogError(ex, "Błąd podczas GetAll()");
            throw;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Błąd podczas GetAll()");
            throw;
        }

    }





}
