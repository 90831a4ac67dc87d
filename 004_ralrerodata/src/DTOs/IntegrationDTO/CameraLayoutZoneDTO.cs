namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraLayoutZoneDTO
    {
        public string? Dimensions { get; set; }
        public int Id { get; set; }
        public string? Name { get; set; }
    }
}
