namespace ralrero.data.DTOs.IntegrationDTO
{
    public class AddCameraDTO
    {
        public string? AddressIp { get; set; }
        public int IdType { get; set; }
        public int KId { get; set; }
        public int? KpId { get; set; }
        public string? Mediaprofile { get; set; }
        public string? Name { get; set; }
        public int? Overlay { get; set; }
        public string? Password { get; set; }
        public string? Port { get; set; }
        public string? Pozycja { get; set; }
        public string? Timeout { get; set; }
        public string? Username { get; set; }
    }
}
