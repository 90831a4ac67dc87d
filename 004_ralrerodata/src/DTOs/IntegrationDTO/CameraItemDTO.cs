/*
 * A camera's address, login, type, port, media profile, timeout and overlay, with its position
 * entries as CameraConfigurationItemDTO. IpAddress, Port and Timeout have no default, so they are
 * null until set.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraItemDTO
    {
        public int? KId { get; set; }
        public string IpAddress { get; set; }
        public string? Username { get; set; }
        public string? Password { get; set; }
        public int? Type { get; set; }
        public string Port { get; set; }
        public string? Mediaprofile { get; set; }
        public string Timeout { get; set; }
        public int? Overlay { get; set; }
        public IEnumerable<CameraConfigurationItemDTO>? Configuration { get; set; }
    }
}
