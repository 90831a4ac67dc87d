/*
 * A named zone with its place; Dimensions has no default and is null until set.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraLayoutZoneDTO
    {
        public IntegrationDimensionDTO Dimensions { get; set; }
        public int Id { get; set; }
        public string? Name { get; set; }
    }
}
