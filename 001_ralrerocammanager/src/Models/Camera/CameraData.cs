/*
 * Holds the camera catalogue in memory: the items and types in hash sets, a control mode that
 * starts as Automatic, and the current automatic and manual cameras, with lookups by IP address
 * and by type id.
 */
using ralrero.cammanager.Enums;
using ralrero.client.Models.Settings;

namespace ralrero.cammanager.Models.Camera
{
    public class CameraData
    {
        public HashSet<CameraItemDTO> CameraItems { get; set; } = new HashSet<CameraItemDTO>();
        public HashSet<CameraTypesDTO> CameraTypes { get; set; } = new HashSet<CameraTypesDTO>();
        public ControlMode ControlMode { get; set; } = ControlMode.Automatic;
        public CameraItemDTO? CurrentAutoCamera;
        public CameraItemDTO? CurrentManualCamera;

        public CameraItemDTO? GetByAdressIp(string adressIp)
        {
            // The match ignores case, items with a null or empty IpAddress are skipped, and the
            // first match wins.
            return CameraItems.Where(item => !String.IsNullOrEmpty(item.IpAddress) && item.IpAddress.Equals(adressIp, StringComparison.OrdinalIgnoreCase)).FirstOrDefault();
        }


        public CameraTypesDTO? GetByTypeId(int typeId)
        {
            // SingleOrDefault throws if two types share the id.
            return CameraTypes.Where(item => item.Id == typeId).SingleOrDefault();
        }
    }
}
