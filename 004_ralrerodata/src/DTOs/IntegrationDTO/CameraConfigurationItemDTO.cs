namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraConfigurationItemDTO
    {
        public int? KpId { get; set; }
        public int Position { get; set; }
        public string? PositionName { get; set; }
    }
}
