/*
 * A list of interpellations together with a list of interpellation types.
 */
namespace ralrero.data.DTOs.InterpellationDTO
{
    public class GlobalInterpellationDTO
    {
        public List<InterpellationItemDTO>? Interpellations { get; set; }
        public List<InterpellationTypesDTO>? Types { get; set; }
    }
}
