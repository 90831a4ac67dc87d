/*
 * Manages camera settings in the external system, addressing a camera by its camera id and
 * position id; GetAll is the call that fills CameraData at login.
 */
using ralrero.client.Models.Settings;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaCameraSettingService
{
    Task<IEnumerable<CameraItemDTO>> AddCamera(AddCameraDTO cameraDTO);
    Task<AddCameraDTO> GetCamera(int cameraId, int cameraPositonId);
    Task DeleteCamera(int cameraId, int cameraPositonId);
    Task<IEnumerable<CameraItemDTO>> UpdateCamera(AddCameraDTO cameraDTO);
    Task<IEnumerable<CameraItemDTO>> GetAll();
}
