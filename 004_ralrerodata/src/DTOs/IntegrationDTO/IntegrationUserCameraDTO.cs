namespace ralrero.data.DTOs.IntegrationDTO
{
    public class IntegrationUserCameraDTO
    {
        public string? IpAddress { get; set; }
        public int? Overlay { get; set; }
        public string? Position { get; set; }
        public string? PositionName { get; set; }
    }
}
