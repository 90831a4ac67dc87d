/*
 * Lists the camera types that AuthController stores in CameraData at login.
 */
using ralrero.client.Models.Settings;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaCameraTypeService
{
    Task<IEnumerable<CameraTypesDTO>> GetTypes();
}
