namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraLayoutDTO
    {
        public string? Positions { get; set; }
        public string? Zones { get; set; }
    }
}
