/*
 * A camera type with Manufactur, Model and Description strings and an integer Id.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraTypesDTO
    {
        public int Id { get; set; }
        public string Manufactur { get; set; }
        public string Model { get; set; }
        public string Description { get; set; }
    }
}
