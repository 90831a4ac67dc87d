/*
 * A layout as a list of camera positions and a list of zones, either of which may be null.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraLayoutDTO
    {
        public IEnumerable<CameraLayoutPositionDTO>? Positions { get; set; }
        public IEnumerable<CameraLayoutZoneDTO>? Zones { get; set; }
    }
}
