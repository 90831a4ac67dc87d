/*
 * Wraps the data layer's DiscussionService. Each method that changes the discussion first runs the
 * inner call, then finds the newest matching discussion entry to get its session, type, council
 * and cadence. It then pushes events to that session's group in IntegrationHub. A speech event is
 * sent only when the inner result carries the matching status, while the request list is sent
 * whenever an entry is found. If the inner call throws, nothing is sent. Read-only methods pass
 * straight through and notify no one.
 */
using System.Linq.Expressions;
using Microsoft.AspNetCore.SignalR;
using Microsoft.EntityFrameworkCore;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;
using ralrero.data.Models;
using ralrero.data.Services;
using ralrero.data.Services.Interfaces;

namespace ralrero.host
{
    /// <summary>
    /// DiscussionService hosta: zadania dyskusji jak w DiscussionService, a po nich powiadomienie grupy
    /// sesji w IntegrationHub: UserStartSpeech / UserEndSpeech, gdy zmienił się mówca, i zawsze
    /// VoiceRequestListChanged z bieżącą listą zgłoszeń.
    /// </summary>
    public class IntegrationDiscussionService : IDiscussionService
    {
        /// <summary>
        /// Does all the discussion work; this class only adds notifications after it.
        /// </summary>
        private readonly DiscussionService _discussion;
        private readonly IHubContext<IntegrationHub> _hub;
        /// <summary>
        /// Used only to locate the discussion entry, read without tracking.
        /// </summary>
        private readonly ralreroContext _context;

        public IntegrationDiscussionService(DiscussionService discussion, IHubContext<IntegrationHub> hub, ralreroContext context)
        {
            _discussion = discussion;
            _hub = hub;
            _context = context;
        }

        public async Task<DiscussEndDTO> GiveUserSpeech(int currentUser, int requestUserId, int discussionId, int sessionId)
        {
            var result = await _discussion.GiveUserSpeech(currentUser, requestUserId, discussionId, sessionId);
            // Only the GiveVoiceFromRequestList status raises UserStartSpeech; any other status
            // still sends the request list.
            await Notify(item => item.Id == discussionId, result.Status == DiscussAskStatus.GiveVoiceFromRequestList ? "UserStartSpeech" : null);
            return result;
        }

        public async Task<DiscussEndDTO> GiveUserSpeechFromGuestList(int currentUser, int requestUserId, int cadenceId)
        {
            var result = await _discussion.GiveUserSpeechFromGuestList(currentUser, requestUserId, cadenceId);
            // No discussion id is available here, so the entry is the requested user's newest one
            // of any type, across all sessions.
            await Notify(item => item.Uid == requestUserId, result.Status == DiscussAskStatus.GiveVoiceFromGuestList ? "UserStartSpeech" : null);
            return result;
        }

        public async Task<DiscussEndDTO> EndUserSpeech(int currentUserId, int requestUserId, int discussionId)
        {
            // Kończący mówca: odczytany przed zakończeniem wypowiedzi.
            var discussion = await Discussion(item => item.Id == discussionId);
            // With no entry for this id, the speaker lookup is skipped and speaker stays null.
            var speaker = discussion == null ? null : await _discussion.GetActiveSpeechUser(discussion.Value.CadenceId);
            var result = await _discussion.EndUserSpeech(currentUserId, requestUserId, discussionId);
            // The speaker read earlier is passed on, so UserEndSpeech names who stopped rather
            // than whoever GetActiveSpeechUser reports after the end.
            await Notify(item => item.Id == discussionId, result.Status == DiscussAskStatus.EndUserSpeech ? "UserEndSpeech" : null, speaker);
            return result;
        }

        public async Task<DiscussAskDTO> AddToDiscussionRequestList(int requestUserId, int councilId, int cadenceId, int type)
        {
            var result = await _discussion.AddToDiscussionRequestList(requestUserId, councilId, cadenceId, type);
            // The entry is the user's newest one of this type; adding never raises a speech event.
            await Notify(item => item.Uid == requestUserId && item.Typ == type, null);
            return result;
        }

        public async Task<DiscussEndDTO> RemoveFromDiscussionRequestList(int currentUserId, int requestUserId, int discussionId)
        {
            var result = await _discussion.RemoveFromDiscussionRequestList(currentUserId, requestUserId, discussionId);
            // Whether anything is sent depends on an entry with this id still existing after the
            // removal.
            await Notify(item => item.Id == discussionId, null);
            return result;
        }

        /// <summary>
        /// These pass-throughs change nothing here and send no events.
        /// </summary>
        public IEnumerable<GuestItemDTO> GetAvailableGuestList(int cadenceId) => _discussion.GetAvailableGuestList(cadenceId);

        public Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int sessionId, int type, int userId, int councilId, int cadenceId) =>
            _discussion.GetCurrentRequestList(sessionId, type, userId, councilId, cadenceId);

        public Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int type, UserDTO currentUser) => _discussion.GetCurrentRequestList(type, currentUser);

        public Task<IEnumerable<DiscussionProfilesDTO>> GetDiscussionProfiles(UserDTO currentUser) => _discussion.GetDiscussionProfiles(currentUser);

        public Task<DiscussActiveDTO> GetActiveSpeechUser(int cadenceId) => _discussion.GetActiveSpeechUser(cadenceId);

        public Task<DiscussComplexDTO> GetComplexDiscussData(int sessionId, int type, int userId, int councilId, int cadenceId) =>
            _discussion.GetComplexDiscussData(sessionId, type, userId, councilId, cadenceId);

        public Task<DiscussComplexDTO> GetComplexDiscussDataPublicEndpoint(int sessionId, int type, int cadenceId) =>
            _discussion.GetComplexDiscussDataPublicEndpoint(sessionId, type, cadenceId);

        public Task<bool> AddUserToFavourite(int requestUserId, int cadenceId) => _discussion.AddUserToFavourite(requestUserId, cadenceId);

        public Task<bool> AddTimeForUserSpeaker(short secondsToAdd, int adminUserId, int userId) => _discussion.AddTimeForUserSpeaker(secondsToAdd, adminUserId, userId);

        /// <summary>
        /// Sesja, typ dyskusji, rada i kadencja ostatniego wpisu dyskusji, który spełnia warunek.
        /// </summary>
        private async Task<(int SessionId, int Type, int CouncilId, int CadenceId)?> Discussion(Expression<Func<DyskusjaGlosy, bool>> predicate)
        {
            // The newest match by Id; the inner join on Sid drops entries with no matching
            // session, and the cadence comes from the session's Kid, not from the entry.
            var found = await _context.DyskusjaGlosies.AsNoTracking().Where(predicate).OrderByDescending(item => item.Id)
                .Join(_context.Sesjes, item => item.Sid, session => session.Id, (item, session) => new { item.Sid, item.Typ, item.Rid, session.Kid })
                .FirstOrDefaultAsync();
            // Sid cannot be null after the join; a null session Kid makes .Value throw
            // InvalidOperationException.
            return found == null ? null : (found.Sid!.Value, found.Typ, found.Rid, found.Kid!.Value);
        }

        /// <summary>
        /// Wysyła grupie sesji wpisu zdarzenie mówcy (gdy podane: speaker albo aktualny mówca) i
        /// bieżącą listę zgłoszeń.
        /// </summary>
        private async Task Notify(Expression<Func<DyskusjaGlosy, bool>> predicate, string? speechEvent, DiscussActiveDTO? speaker = null)
        {
            // With no matching entry nothing is sent, not even the request list.
            var discussion = await Discussion(predicate);
            if (discussion == null)
            {
                return;
            }

            var (sessionId, type, councilId, cadenceId) = discussion.Value;
            // Only connections that have joined this session's group receive the events.
            var group = _hub.Clients.Group(IntegrationHub.Group(sessionId));
            if (speechEvent != null)
            {
                // Start events pass no speaker, so the current speaker is read after the change;
                // end events use the speaker captured before it.
                await group.SendAsync(speechEvent, speaker ?? await _discussion.GetActiveSpeechUser(cadenceId));
            }

            // The list is read after the change and sent in full each time, filtered by the
            // entry's type, council and cadence.
            var requests = (await _discussion.GetCurrentRequestList(sessionId, type, 0, councilId, cadenceId)).ToList();
            await group.SendAsync("VoiceRequestListChanged", requests);
        }
    }
}
