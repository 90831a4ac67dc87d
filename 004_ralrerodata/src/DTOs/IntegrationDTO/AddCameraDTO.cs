/*
 * Data for a new camera: type, address and login, port, media profile, timeout, Pozycja and
 * overlay. Port is a string that reads "80" unless set, while AddressIp has no default and is null
 * until assigned.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class AddCameraDTO
    {
        public int KId { get; set; }
        public int IdType { get; set; }
        public int? KpId { get; set; }
        public string? Name { get; set; }
        public string AddressIp { get; set; }
        public string? Username { get; set; }
        public string? Password { get; set; }
        public string Port { get; set; } = "80";
        public string? Mediaprofile { get; set; }
        public string? Timeout { get; set; }
        public string? Pozycja { get; set; }
        public int? Overlay { get; set; }
    }
}
