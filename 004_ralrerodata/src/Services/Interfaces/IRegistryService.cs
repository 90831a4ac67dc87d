/*
 * Declares registry operations that tie attachments, points and sessions together. They cover
 * listing sessions to register against, lookups by attachment and point, saving and updating
 * entries, listing entries for a session, and paged search.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IRegistryService
    {
        Task<IEnumerable<SimpleSessionListDTO>> GetSessionForRegister(UserDTO currentUser);
        Task<addAttachementToRegisterDTO> GetRegistryByIdAndAttachment(int attachmentId, int pointId);
        /// <summary>
        /// Saving needs attachmentId, pointId and sessionId plus the caller. UpdateRegistry takes
        /// only attachmentId and pid, with no UserDTO.
        /// </summary>
        Task SaveRegistry(int attachmentId, int pointId, int sessionId, addAttachementToRegisterDTO request, UserDTO currentUser);
        Task<AttaRegisterDTO> GetRegistryById(int attachmentId);
        Task UpdateRegistry(int attachmentId, int pid, AttaRegisterDTO request);
        Task<IEnumerable<RegisterItemDTO>> GetRegistriesForSession(int sessionId);
        Task<RegisterSearchResultDTO> SearchRegistries(PaginatedDataRequestDTO<RegisterSearchDTO> criteria, UserDTO currentUser);
    }
}
