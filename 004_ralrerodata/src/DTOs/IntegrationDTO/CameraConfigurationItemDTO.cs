/*
 * A camera position number and name with a KpId, all nullable.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraConfigurationItemDTO
    {
        public int? Position { get; set; }
        public string? PositionName { get; set; }
        public int? KpId { get; set; }
    }
}
