/*
 * Declares a paged, filtered email search and a statistics summary, both given the calling user.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;

namespace ralrero.data.Services.Interfaces;

public interface IEmailService
{
    Task<PaginatedDataResponseDTO<MessageItemDTO>> SearchEmails(PaginatedDataRequestDTO<GenericSearchDTO> request, UserDTO currentUser);

    Task<GenericStatisticsDTO> GetStatistics(UserDTO currentUser);
}
