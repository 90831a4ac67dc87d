/*
 * Declares discussion operations: listing guests, adding users to and removing them from the
 * request list, granting and ending speech, reading the active speaker, profiles and combined
 * data, and adding speaking time. Most methods take raw int ids rather than a UserDTO. The two
 * GetCurrentRequestList overloads differ in what they take: explicit session, user, council and
 * cadence ids, or a UserDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;

namespace ralrero.data.Services.Interfaces;

public interface IDiscussionService
{
    /// <summary>
    /// GetAvailableGuestList is synchronous and needs only the cadence id.
    /// </summary>
    IEnumerable<GuestItemDTO> GetAvailableGuestList(int cadenceId);

    Task<DiscussEndDTO> GiveUserSpeech(int currentUser, int requestUserId, int discussionId,int sessionId);

    Task<DiscussEndDTO> GiveUserSpeechFromGuestList(int currentUser, int requestUserId, int cadenceId);

    Task<DiscussEndDTO> EndUserSpeech(int currentUserId, int requestUserId, int discussionId);

    Task<DiscussAskDTO> AddToDiscussionRequestList(int requestUserId, int councilId, int cadenceId, int type);

    Task<DiscussEndDTO> RemoveFromDiscussionRequestList(int currentUserId, int requestUserId, int discussionId);

    // Lista aktualnych zapisów do dyskusji publiczna
    Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int sessionId, int type, int userId, int councilId, int cadenceId);

    // Lista aktualnych zapisów do dyskusji prywatna
    Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int type, UserDTO currentUser);

    Task<IEnumerable<DiscussionProfilesDTO>> GetDiscussionProfiles(UserDTO currentUser);

    Task<DiscussActiveDTO> GetActiveSpeechUser(int cadenceId);

    Task<DiscussComplexDTO> GetComplexDiscussData(int sessionId, int type, int userId, int councilId, int cadenceId);

    /// <summary>
    /// The public variant drops userId and councilId and keeps sessionId, type and cadenceId.
    /// </summary>
    Task<DiscussComplexDTO> GetComplexDiscussDataPublicEndpoint(int sessionId, int type, int cadenceId);

    Task<bool> AddUserToFavourite(int requestUserId, int cadenceId);

    /// <summary>
    /// secondsToAdd is a short, so a single call can add at most 32767 seconds.
    /// </summary>
    Task<bool> AddTimeForUserSpeaker(short secondsToAdd, int adminUserId, int userId);
}
