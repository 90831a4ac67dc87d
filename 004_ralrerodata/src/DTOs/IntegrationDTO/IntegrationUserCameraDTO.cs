/*
 * A user's camera address, overlay, and position number and name, all nullable.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class IntegrationUserCameraDTO
    {
        public string? IpAddress { get; set; }
        public int? Overlay { get; set; }
        public int? Position { get; set; }
        public string? PositionName { get; set; }
    }
}
