/*
 * Declares create, read, update, delete and activation operations for placeholders. There are two
 * lookups by id. One takes a UserDTO; the other passes userId, councilId and cadenceId as separate
 * ints. ActivatePlaceholder and DeActivatePlaceholder use the separate ints as well, so none of
 * these three needs a UserDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PlaceholderDTO;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IPlaceholderService
    {
        IEnumerable<PlaceholderResponseDTO> GetAll(UserDTO currentUser);
        Task<PlaceholderResponseDTO> GetById(int id, UserDTO currentUser);
        Task<PlaceholderResponseDTO> GetById(int id, int userId, int councilId, int cadenceId);
        /// <summary>
        /// It looks up by a string session code instead of a numeric id, with no caller context at
        /// all.
        /// </summary>
        Task<PlaceholderResponseDTO> GetActivePlaceholderBySessionCode(string sessionCode);
        Task<PlaceholderResponseDTO> CreatePlaceholder(PlaceholderRequestDTO request, UserDTO currentUser);
        Task<PlaceholderResponseDTO> UpdatePlaceholder(PlaceholderRequestDTO request, UserDTO currentUser);
        Task DeletePlaceholder(int id, UserDTO currentUser);
        Task ActivatePlaceholder(int id, int sessionId, int userId, int councilId, int cadenceId);
        /// <summary>
        /// It takes no placeholder id, only the session, user, council and cadence ids.
        /// </summary>
        Task DeActivatePlaceholder(int sessionId, int userId, int councilId, int cadenceId);
    }
}
