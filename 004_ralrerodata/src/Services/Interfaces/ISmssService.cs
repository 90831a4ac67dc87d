/*
 * Declares SMS queries for the current user: a paginated search over a generic search request,
 * statistics, and the credits returned as a long.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;

namespace ralrero.data.Services.Interfaces
{
    public interface ISmssService
    {
        Task<PaginatedDataResponseDTO<MessageItemDTO>> SearchSMSs(PaginatedDataRequestDTO<GenericSearchDTO> request, UserDTO currentUser);
        Task<GenericStatisticsDTO> GetStatistics(UserDTO currentUser);
        Task<long> GetCredits(UserDTO currentUser);
    }
}
