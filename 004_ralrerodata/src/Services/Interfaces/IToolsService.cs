/*
 * Declares tool queries for activity, logins, presence and version history, plus assigning a
 * repository document to a session.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.ToolsDTO;

namespace ralrero.data.Services.Interfaces
{
    public interface IToolsService
    {
        Task<UserActivityDataDTO> GetUserActivityData(int kid, int rid, DateTime dateFrom);
        /// <summary>
        /// The login queries take one lid and page through results by page number and itemsOnPage.
        /// GetUserLastLoginDetail has the same shape but returns UserLoginsDTO rows.
        /// </summary>
        Task<IEnumerable<DateTime>> GetUserLastLogin(int lid, int page, int itemsOnPage);
        /// <summary>
        /// Returns a named tuple: the council name and the presence rows.
        /// </summary>
        Task<(string rada, IEnumerable<UserPresenceDTO> data)> GetUsersPresence(int kid, int rid, GetPresenceDTO request);
        Task AssignDocumentToSession(addSessionAttachementFromRepositoryDTO atDTO, UserDTO currentUser);
        Task<List<UserLoginsDTO>> GetUserLastLoginDetail(int lid, int page, int itemsOnPage);
        /// <summary>
        /// Version history can be read, added to and deleted from by int id, and each call takes
        /// the current user.
        /// </summary>
        Task<List<VersionsHistoryDT0>> getVersionsHistoryData(UserDTO currentUser);
        Task addVersionToHistory(VersionsHistoryDT0 versionsHistoryDT0, UserDTO currentUser);
        Task deleteVersionFromHistory(int id, UserDTO currentUser);
    }
}
