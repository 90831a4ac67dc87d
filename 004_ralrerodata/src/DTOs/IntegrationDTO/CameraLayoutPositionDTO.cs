namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraLayoutPositionDTO
    {
        public ralrero.data.DTOs.IntegrationDTO.CameraSimpleItemDTO? Camera { get; set; }
        public string? Dimension { get; set; }
        public int Id { get; set; }
        public string? Name { get; set; }
        public int Overlay { get; set; }
        public string? Position { get; set; }
        public string? User { get; set; }
    }
}
