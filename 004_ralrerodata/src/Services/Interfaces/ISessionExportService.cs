/*
 * Declares exports for session agendas, protocols, invitations, votes, presence lists, metadata
 * and user accounts. Every member is asynchronous and returns the same tuple of a string, a byte
 * array and a string, so callers unpack every result the same way. Most take a session id, named
 * sessionId or sid, alongside the caller's UserDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface ISessionExportService
    {
        Task<(string, byte[], string)> ExportSessionAgendaToWord(int sessionId, UserDTO currentUser);
        Task<(string, byte[], string)> ExportSessionProtocolToWord(int sessionId, UserDTO currentUser);
        Task<(string, byte[], string)> ExportSessionInvitationToWord(int sessionId, SessionInvitationDTO invitation, UserDTO currentUser);
        Task<(string, byte[], string)> ExportVotingReportBySession(int sessionId, UserDTO currentUser);
        Task<(string, byte[], string)> ExportVotingSummaryToWord(CreateWordTOExportVotingResultsDTO data, UserDTO currentUser);
        /// <summary>
        /// This matches the signature of INewCadenceCreatroService.ExportUsersAccountInfosToWord
        /// exactly, including new_kid.
        /// </summary>
        Task<(string, byte[], string)> ExportUsersAccountInfosToWord(int new_kid, UserDTO userDTO);
        Task<(string, byte[], string)> ExportUsersLoginInfosToWord(UserDTO userDTO);
        Task<(string, byte[], string)> ExportPresenceListToWord(UserDTO currentUser, int sid);
        Task<(string, byte[], string)> ExportPresenceListTimeToWord(UserDTO currentUser, int sid);
        Task<(string, byte[], string)> ExportSessionMetadataToWord(UserDTO currentUser, int sid);
    }
}
