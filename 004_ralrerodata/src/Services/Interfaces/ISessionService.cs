/*
 * Declares the session operations: listing, lookup, editing, locking, templates, duplication,
 * breaks, activation and audio links. Many calls take a UserDTO for the acting user. The public
 * code lookups, the point state and break calls, the integration listing and
 * GetNextPreviousSessionId take none.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SessionTemplateDTO;
using ralrero.data.DTOs.SignalRDTO.Session;

namespace ralrero.data.Services.Interfaces
{
    public interface ISessionService
    {
        /// <summary>
        /// This is the date-bounded listing. The extra flag defaults to false, so a call that
        /// passes only the user and the range gets false.
        /// </summary>
        Task<IEnumerable<SessionDTO>> GetAllSessions(UserDTO currentUser, DateTime minDate, DateTime maxDate, bool skipSessionWithEndMeetingFromPast = false);
        Task<IEnumerable<SessionDTO>> GetArchiveSessions(UserDTO currentUser);

        Task<IEnumerable<SessionDTO>> GetAllSessions(UserDTO currentUser);
        Task<IEnumerable<SessionDTO>> GetAllSessionsTemplate(UserDTO currentUser);

        /// <summary>
        /// fulfillData defaults to true, so a call with only the id and the user requests it.
        /// </summary>
        Task<SessionDTO> GetSessionById(int sessionId, UserDTO currentUser, bool fulfillData = true);

        Task<SessionDTO> GetSessionByIdWithAgenda(int sessionId, UserDTO currentUser);
        
        Task DeteleSession(int sessionId, UserDTO currentUser);

        Task UpdateSession(int sessionId, SessionFormDTO request, UserDTO currentUser);

        Task UpdateSessionWithVotingsGroups(int sessionId, SessionFormDTO request, UserDTO currentUser);

        Task<int> AddSessionDirectly(SessionFormDTO request, UserDTO currentUser);
        /// <summary>
        /// Both code lookups take only the code string and no UserDTO, and they return the same
        /// three-part tuple.
        /// </summary>
        Task<Tuple<SessionDTO, string, int>> GetSessionByCodeForPublic(string code);
        Task<Tuple<SessionDTO, string, int>> GetSessionByCodeForPublicAllInfo(string code);
        Task<string> GetSessionCode(int sessionId, UserDTO currentUser);
        Task LockSession(int sessionId, UserDTO currentUser);
        Task UnlockSession(int sessionId, UserDTO currentUser);
        Task<SessionComplexMetadataDTO> GetSessionMetadata(int sessionId, UserDTO currentUser);
        Task<string> GetCodeToRecordedSession(int sessionId, UserDTO currentUser);
        /// <summary>
        /// This takes kid and rid instead of a UserDTO and returns a bool.
        /// </summary>
        Task<bool> SetActivePoint(int sessionId, int pointId, int kid, int rid, bool status);
        /// <summary>
        /// This returns a list of ints, and only kid comes with the session and point ids.
        /// </summary>
        Task<List<int>> SetEndPointPoint(int sessionId, int pointId, int kid);
        /// <summary>
        /// The template members return an int, except UpdateSessionTemplate, which returns a
        /// TemplateDTO.
        /// </summary>
        Task<int> AddSessionTemplate(TemplateDTO template, UserDTO currentUser);
        Task<TemplateDTO> UpdateSessionTemplate(int templateId, TemplateDTO template, UserDTO currentUser);
        Task<int> SaveSessionAsTemplate(int sessionId, UserDTO currentUser);
        Task<int> AddSessionBasendOnTemplate(int templateId, SessionFormDTO request, UserDTO currentUser);
        Task<PaginatedDataResponseDTO<SessionDTO>> SearchSessions(SearchSessionDTO criteria, UserDTO currentUser);
        /// <summary>
        /// Besides the session id and the request, duplication also needs a basePath string.
        /// </summary>
        Task<int> DuplicateSession(int sessionId, string basePath, DuplicateSessionDTO request, UserDTO currentUser);
        /// <summary>
        /// The token and url are passed by the caller on each call, next to the UserDTO, and the
        /// result is a bool.
        /// </summary>
        Task<bool> ExportSessionVotingsToBip(int sessionId, UserDTO currentUser , string token, string url);
        Task<IEnumerable<SessionDTO>> GetAllSessionsForIntegration(int kid, int lid, DateTime minDate, DateTime maxDate);
        /// <summary>
        /// The break calls are keyed by sessionId and kid. The setter also takes an int duration,
        /// and the public read takes only sessionId.
        /// </summary>
        Task SetSessionBrake(int sessionId, int kid, int duration);
        Task DeleteSessionBrake(int sessionId, int kid);
        Task<CurrentSessionBreakStateDTO> GetSessionBrakeBySessionForPublic(int sessionId);
        Task<int> GetNextPreviousSessionId(int sid, int type);
        /// <summary>
        /// Activate and DeActivate take the same parameters, and IsSessionIsInInteractive returns a
        /// bool for the same pair.
        /// </summary>
        Task ActivateSession(int sessionId, UserDTO currentUser); 
        Task DeActivateSession(int sessionId, UserDTO currentUser); 
        Task<bool> IsSessionIsInInteractive(int sessionId, UserDTO currentUser);
        /// <summary>
        /// The audio link read and write share SessionAudioLinkDTO, so a value that is read can be
        /// passed back to SetSessionAudioLink.
        /// </summary>
        Task<SessionAudioLinkDTO> GetSessionAudioLink(int sessionId, UserDTO currentUser);
        Task SetSessionAudioLink(int sessionId, SessionAudioLinkDTO data, UserDTO currentUser);
    }
}
