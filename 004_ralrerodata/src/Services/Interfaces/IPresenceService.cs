/*
 * Declares presence and quorum handling for sessions. It covers reading and saving presence lists,
 * setting or deleting one person's presence, toggling quorum, checking whether quorum is active,
 * and grouping presence entries by time. Some members take a UserDTO, while their counterparts
 * take councilId, cadenceId and sessionId directly. The two GetPartialPresenceResult overloads
 * show both forms.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SessionDTO;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IPresenceService
    {
        Task<List<PresenceItemDTO>> GetCurrentPresences(int sessionId, UserDTO currentUser);
        Task<List<PresenceItemDTO>> GetPresencesForSessionProtocol(int sessionId, UserDTO currentUser);
        Task<IEnumerable<int>> GetUserIdThatMayFormQuorum(int sessionId);
        Task<IEnumerable<PresenceItemDTO>> SavePresences(int sessionId, IEnumerable<PresenceItemDTO> presencesData, UserDTO currentUser);
        Task EnableQourum(int councilId, int cadenceId, int sessionId);
        Task DisableQourum(int councilId, int cadenceId, int sessionId);
        Task<bool> IsQourumIsActive(int councilId, int cadenceId, int sessionId);
        /// <summary>
        /// Entries come back grouped under a string key as IGrouping&lt;string,
        /// PresenceItemTimeDTO&gt;. The argument order puts currentUser before sid.
        /// </summary>
        Task<List<IGrouping<string, PresenceItemTimeDTO>>> GetPresenceListByTime(UserDTO currentUser, int sid);

        Task<List<PresenceItemDTO>> GetPartialPresenceResult(UserDTO currentUser, int sessionId);
        Task<List<PresenceItemDTO>> GetPartialPresenceResult(int councilId, int cadenceId, int sessionId);
        /// <summary>
        /// Both SetUserPresence and DeleteUserPresence take currentUser first, then sessionId and
        /// personId.
        /// </summary>
        Task SetUserPresence(UserDTO currentUser, int sessionId, int personId);
        Task DeleteUserPresence(UserDTO currentUser, int sessionId, int personId);

        /// <summary>
        /// Returns list of user ids marked as absent in the session.
        /// </summary>
        /// <param name="sessionId">session id</param>
        /// <returns>return list </returns>
        Task<List<int?>> GetSessionUserAbsenceUidsList(int sessionId);
    }
}
