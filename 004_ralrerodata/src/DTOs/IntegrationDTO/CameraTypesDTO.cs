namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraTypesDTO
    {
        public string? Description { get; set; }
        public int Id { get; set; }
        public string? Manufactur { get; set; }
        public string? Model { get; set; }
    }
}
