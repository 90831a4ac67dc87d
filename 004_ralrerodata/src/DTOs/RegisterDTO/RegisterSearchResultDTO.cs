/*
 * A paginated page of RegisterItemDTO together with the sessions offered for filtering. The
 * HashSet drops any session that its equality check sees as a duplicate.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.DTOs.RegisterDTO
{
    public class RegisterSearchResultDTO : PaginatedDataResponseDTO<RegisterItemDTO>
    {
        public HashSet<GlobalDTO.SessionDTO> AvailableSessions { get; set; } = new HashSet<GlobalDTO.SessionDTO>();
    }
}
