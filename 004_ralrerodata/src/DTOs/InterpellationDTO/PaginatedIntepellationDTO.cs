/*
 * One page of interpellations with their types; Paginated starts as a new PaginatedResponseDTO, so
 * it is not null unless set to null.
 */
using ralrero.data.DTOs.CommonDTO;

namespace ralrero.data.DTOs.InterpellationDTO
{
    public class PaginatedIntepellationDTO
    {
        public List<InterpellationItemDTO>? Items { get; set; }
        public PaginatedResponseDTO Paginated { get; set; } = new PaginatedResponseDTO();
        public List<InterpellationTypesDTO>? Types { get; set; }
    }
}
