/*
 * Reads integration data from the external system: camera configuration, user microphones and
 * integration users.
 */
using ralrero.data.DTOs.IntegrationDTO;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaIntegrationService
{
    Task<IEnumerable<CameraItemDTO>> GetCamerasConfiguration();
    Task<IEnumerable<UserMicrophoneDTO>> GetUserMicrophone();
    Task<IEnumerable<IntegrationUserDTO>> GetUsersIntegration();
}
