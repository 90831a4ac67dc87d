/*
 * Fetches the camera layout from the external system; the result may be null.
 */
using ralrero.data.DTOs.IntegrationDTO;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaCameraLayoutService
{
    Task<CameraLayoutDTO?> GetCameraLayout();
}
