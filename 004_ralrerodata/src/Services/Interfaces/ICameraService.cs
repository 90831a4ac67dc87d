/*
 * Declares camera configuration operations: listing cameras and camera types, adding, updating,
 * reading and deleting a camera identified by kid and kpid, managing the Vmix setting, hashing and
 * reading camera passwords, and fetching layout data.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.IntegrationDTO;

namespace ralrero.data.Services.Interfaces;

public interface ICameraService
{
    /// <summary>
    /// This and GetCamsTypes are synchronous and return IEnumerable directly, so callers do not
    /// await them.
    /// </summary>
    IEnumerable<CameraItemDTO> GetCamsWithConfiguration(UserDTO currentUser);

    IEnumerable<CameraTypesDTO> GetCamsTypes();

    Task<AddCameraDTO> AddCamera(UserDTO currentUser, AddCameraDTO addCamera);

    Task<AddCameraDTO> UpdateCamera(UserDTO currentUser, AddCameraDTO addCamera);

    Task<bool> DeleteCamera(UserDTO currentUser, int kid, int kpid);

    Task<AddCameraDTO> GetCamera(UserDTO currentUser, int kid, int kpid);

    /// <summary>
    /// GetVmix returns a single VmixDTO for the user, while DeleteVmix needs an explicit id.
    /// </summary>
    Task<VmixDTO> GetVmix(UserDTO currentUser);

    Task<bool> DeleteVmix(UserDTO currentUser, int id);

    Task<bool> AddVmix(UserDTO currentUser, VmixDTO vmixDTO);

    Task<bool> UpdateVmix(UserDTO currentUser, VmixDTO vmixDTO);

    Task<bool> BelrodorCameraHashPass(CameraHashPassDTO cam);

    Task<string> BelrodorGetCameraPass(CameraHashPassDTO cam);

    Task<CameraLayoutDTO> GetCameraLayoutData(UserDTO currentUser);
}
