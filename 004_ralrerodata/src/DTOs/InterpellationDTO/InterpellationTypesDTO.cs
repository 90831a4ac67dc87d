/*
 * An interpellation type's Id, Name and Description.
 */
namespace ralrero.data.DTOs.InterpellationDTO
{
    public class InterpellationTypesDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
        public string? Description { get; set; }
    }
}
