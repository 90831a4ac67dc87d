/*
 * Declares voting operations: modes, voting CRUD per point, copying and moving votings, the
 * interactive vote run and its results, user exclusion and public access. The interactive members
 * share a key of session, point, voting, council and cadence ids.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PublicDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Enums;
using ralrero.data.Models;

namespace ralrero.data.Services.Interfaces
{
    public interface IVotingService
    {
        Task<IEnumerable<VotingModesDTO>> GetVotignModesAsync();
        Task<VotingModesDTO> GetVotingMode(int modeId);
        Task<addVotingDTO> GetVotingData(UserDTO currentUser, int votingId, int pointId, int sessionId);
        Task<VotingMetadataDTO> GetVotingMetadata(UserDTO currentUser, int votingId, int pointId, int sessionId);
        Task DeleteVoting(int votingId, int pointId, UserDTO currentUser);
        Task<addVotingDTO> AddVoting(int pointId, addVotingDTO votingDTO, UserDTO currentUser);
        Task AddVotingToMultiplePoints(int sid, AddVotingsToMultiplePointsDTO votingDTO, UserDTO currentUser);
        Task<addVotingDTO> UpdateVoting(int pointId, addVotingDTO votingDTO, UserDTO currentUser);
        Task<IEnumerable<VotingUsers>> GetVotingUserList(int sessionId, int votingId);
        Task<IEnumerable<VotingOptionsDTO>> GetVotingAvailableAnswers(int votingId);
        /// <summary>
        /// The result view settings are passed beside votingId: voteMode and type as ints, and
        /// isPublic as a bool.
        /// </summary>
        Task<VotingSummaryResultsDTO> GetVotingSummaryResults(int votingId, int voteMode, bool isPublic, int type);
        Task<List<SessionPointVotingBasicDTO>> GetVotingForAgenda(Punkty point, UserDTO currentUser);
        Task ReorderVotings(int pointId, IEnumerable<SessionPointVotingBasicDTO> votings, UserDTO currentUser);
        /// <summary>
        /// This has the same copied-agenda list and sessionId shape as
        /// IStatementService.CopyStatements, plus a CopyElementType.
        /// </summary>
        Task CopyVotings(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser,
            CopyElementType copyType);
        /// <summary>
        /// withResult defaults to true. GetBasicVotingDataForResults takes the same key without
        /// that flag.
        /// </summary>
        Task<VotingInteractiveDTO> GetVotingDataForInteractive(int sessionId, int pointId, int votingId, int councilId, int cadenceId, bool withResult = true);
        Task<IEnumerable<VotingInteractiveDTO>> GetVotingsMetadata(IEnumerable<int> agnedaIds);
        Task<VotingInteractiveDTO> GetBasicVotingDataForResults(int sessionId, int pointId, int votingId, int councilId, int cadenceId);

        Task<VotingInteractiveDTO> StartVote(int sessionId, int pointId, int votingId, int userId, int councilId, int cadenceId);
        Task CancelVote(int sessionId, int pointId, int votingId, int userId, int councilId, int cadenceId);
        /// <summary>
        /// SaveVote takes no userId, unlike StartVote and CancelVote, and like StartVote it returns
        /// a VotingInteractiveDTO.
        /// </summary>
        Task<VotingInteractiveDTO> SaveVote(int sessionId, int pointId, int votingId, int councilId, int cadenceId);
        Task<IEnumerable<VotingUsers>> GetVoteResult(int sessionId, int pointId, int votingId, int councilId, int cadenceId);
        /// <summary>
        /// The caller's ip string is passed with the vote and the acting admin UserDTO.
        /// </summary>
        Task SendVoteForUserByAdmin(SendVoteFroUserByAdmin vote, UserDTO currentUser, string ip);
        /// <summary>
        /// Exclusion takes gid and sid and returns an int. GetUsersListForExcluted reads using the
        /// same pair.
        /// </summary>
        Task<int> ExcludeUsersFromVoting(int gid, int sid, List<VotingUsers> data, UserDTO currentUser);
        Task<IEnumerable<VotingUsers>> GetUsersListForExcluted(int gid, int sid);
        Task<List<BlockVotingResultsDTO>> GetPointBlockSummaryResults(int pointId, int sessionId);
        Task AddMultipleVotings(int pid, AddMultipleVotingsDTO votingDTO, UserDTO currentUser);
        Task EditVotingName(int pid, EditVotingNameDTO voting, UserDTO currentUser);
        Task DragVotingToOtherPoint(int sid, DragVotingToPointDTO votingToPointDTO, UserDTO currentUser);
        Task ExportVotingResultsToOtherSelectedSessionPoint(int sid, ExportVotingRresultsToOtherSessionDTO v,
            UserDTO currentUser);
        Task RemoveExportedVotingFromSessionPoint(int sid, RemoveExportedVotingDTO v, UserDTO currentUser);
        Task<List<string>> GetExportVotingDefaultName(int sid, int pid, int gid, UserDTO currentUser);
        /// <summary>
        /// This takes the PublicTokenDTO that ITokenService.ParsePublicSSOToken returns, not a raw
        /// token string.
        /// </summary>
        Task<VotingPublicDTO> GetVotingDataForPublic(PublicTokenDTO token);
        /// <summary>
        /// Both group-based calls take the group ids as a list of ints together with sessionId.
        /// </summary>
        Task<List<ChcekVotingsInSessionDTO>> GetAllVotingsInSession(int sessionId, List<int> groups);
        Task UpdateVotingsGroupsForSession(List<int> groups, int sessionId);
    }
}
