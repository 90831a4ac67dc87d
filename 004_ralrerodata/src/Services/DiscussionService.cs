/*
 * Wraps discussion-floor stored procedures and queries behind a service. Write operations each run
 * one stored procedure inside an ambient TransactionScope, complete it when the call succeeds, and
 * map the single returned row to a DTO. Read operations check that the session and discussion type
 * exist before running a list procedure, and look up the council's Dicentis flag to shape the
 * items. The two composite readers combine the active speaker, the request list and the session
 * absence list from the presence service into one response. The shared repository comes from
 * BaseService.
 */
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SignalRDTO.Discussion;
using ralrero.data.Enums;
using ralrero.data.Helpers;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Write methods log failures and rethrow them. GetActiveSpeechUser instead logs and returns an
    /// empty DTO, so callers of the composite readers still get a response when that lookup fails.
    /// </summary>
    public class DiscussionService : BaseService, IDiscussionService
    {
        /// <summary>
        /// Logs each caught exception, using the method name as the message.
        /// </summary>
        private readonly ILogger<DiscussionService> _logger;
        /// <summary>
        /// Used only by the composite readers to get the user ids absent from a session.
        /// </summary>
        private readonly IPresenceService _presence;

        /// <summary>
        /// The repository, configuration and time measure go to BaseService; the repository there
        /// is the _ralreRoRepository used by every method below.
        /// </summary>
        public DiscussionService(
            IeSesjaRepository ralreRoRepository, 
            IConfiguration configuration, 
            IExecutionTimeMeasure measure, 
            IPresenceService presence, 
            ILogger<DiscussionService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _presence = presence;
        }

        /// <summary>
        /// Adds a request to speak to the discussion requests list
        /// </summary>
        /// <param name="requestUserId"></param>
        /// <param name="councilId"></param>
        /// <param name="cadenceId"></param>
        /// <param name="type"></param>
        /// <returns></returns>
        public async Task<DiscussAskDTO> AddToDiscussionRequestList(int requestUserId, int councilId, int cadenceId, int type)
        {
            // TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow the
            // awaited database call across threads; without it the procedure could run outside the
            // scope.
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Single() requires exactly one result row. With zero or several rows it
                    // throws, the scope is never completed, and the exception reaches the catch
                    // block.
                    var entity = (await _ralreRoRepository.DiscussAsk.ExecuteStoredProcedure(
                        "dyskutuj_zapytaj", requestUserId, type, 1)
                        .AsNoTracking()
                        .ToListAsync()).Single();

                    // Completed before the DTO is built, so the procedure's changes commit when
                    // the using block disposes the scope.
                    scope.Complete();

                    var output = new DiscussAskDTO()
                    {
                        IsRequest = entity.zglosil,
                        Status = entity.status,
                        UserId = entity.uid
                    };

                    return output;
                }
                catch (Exception ex)
                {
                    // Logged and rethrown, so the caller sees the original exception while the
                    // uncompleted scope rolls back.
                    _logger.LogError(ex, "AddToDiscussionRequestList");
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Remove from discussion requests list
        /// </summary>
        /// <param name="currentUserId"></param>
        /// <param name="requestUserId"></param>
        /// <param name="discussionId"></param>
        /// <returns></returns>
        public async Task<DiscussEndDTO> RemoveFromDiscussionRequestList(int currentUserId, int requestUserId, int discussionId)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Same pattern as adding a request: one procedure call in a transaction,
                    // exactly one row expected, and status and uid copied into the result.
                    var entity = (await _ralreRoRepository.DiscussEnds.ExecuteStoredProcedure(
                        "dyskusja_zakoncz", currentUserId, requestUserId, discussionId)
                        .AsNoTracking()
                        .ToListAsync()).Single();

                    scope.Complete();

                    var output = new DiscussEndDTO()
                    {
                        Status = entity.status,
                        UserId = entity.uid
                    };

                    return output;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, "RemoveFromDiscussionRequestList");
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Finish speech on working session
        /// </summary>
        /// <param name="currentUserId"></param>
        /// <param name="requestUserId"></param>
        /// <param name="discussionId"></param>
        /// <returns></returns>
        public Task<DiscussEndDTO> EndUserSpeech(int currentUserId, int requestUserId, int discussionId)
        {
            // Ending a speech and removing a request run the same stored procedure with the same
            // arguments.
            return RemoveFromDiscussionRequestList(currentUserId, requestUserId, discussionId);
        }

        /// <summary>
        /// Gets available guest list
        /// </summary>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        public IEnumerable<GuestItemDTO> GetAvailableGuestList(int cadenceId)
        {
            // AsEnumerable switches to in-memory LINQ, so ToGuestDTO runs on materialized rows.
            // DistinctBy keeps the first item for each uid; rows with uids 5, 5 and 7 give two
            // guests. The sequence is lazy, so the procedure runs when the caller enumerates the
            // result.
            return _ralreRoRepository.GetGuest
                .ExecuteStoredProcedure("pobierz_gosci", cadenceId)
                .AsNoTracking()
                .AsEnumerable()
                .Select(item => item.ToGuestDTO())
                .DistinctBy(item => item.uid);
        }

        /// <summary>
        /// Get current requests for speech list
        /// </summary>
        /// <param name="sessionId"></param>
        /// <param name="type"></param>
        /// <param name="userId"></param>
        /// <param name="councilId"></param>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        public async Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int sessionId, int type, int userId, int councilId, int cadenceId)
        {
            // Both the session id and its cadence must match; a session belonging to another
            // cadence gives an empty list.
            bool sessionExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == cadenceId);

            if (!sessionExists)
            {
                return Enumerable.Empty<DiscussionItemDTO>();
            }

            // An unknown discussion type also gives an empty list rather than an error.
            bool discussionTypeExists = await _ralreRoRepository.DyskusjaTypies.AnyAsync(discussionType => discussionType.Id == type);

            if (!discussionTypeExists)
            {
                return Enumerable.Empty<DiscussionItemDTO>();
            }

            // SingleAsync throws when no council, or more than one, matches the id. This method
            // does not catch that exception.
            var council = await _ralreRoRepository.RadyMiejskies.SingleAsync(council => council.Id == councilId);

            // Passed to each item's mapping so the DTO reflects whether the council uses Dicentis.
            bool isDicentis = council.Dicentis;

            // The returned sequence is lazy: the procedure runs and rows are mapped only when the
            // caller enumerates it.
            return _ralreRoRepository.GetDiscussionQuestionsVoices
                .ExecuteStoredProcedure("get_dyskusja_pytania_glosy_ro", cadenceId, type)
                .AsNoTracking()
                .AsEnumerable()
                .Select((item) => item.ToDiscussionDTO(isDicentis));
        }

        /// <summary>
        /// Adds a time modifier to selected User
        /// </summary>
        /// <param name="secondsToAdd"></param>
        /// <param name="adminUserId"></param>
        /// <param name="userId"></param>
        /// <returns></returns>
        public async Task<bool> AddTimeForUserSpeaker(short secondsToAdd, int adminUserId, int userId)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // The dictionary keys are passed as named stored-procedure parameters, so they
                    // must match the procedure's parameter names rather than the C# argument
                    // names.
                    Dictionary<string, object> parameters = new()
                    {
                        { "czas", secondsToAdd },
                        { "uid", adminUserId },
                        { "guid", userId },
                        { "did", 0 }
                    };

                    // No result row is read; success is reported only by the absence of an
                    // exception.
                    await _ralreRoRepository.AddTimeForUserSpeaker.ExecuteStoredProcedure(
                        "dyskusja_dodaj_czas", parameters);

                    scope.Complete();
                    // Always true when it returns; every failure is rethrown instead of returning
                    // false.
                    return true;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, "AddTimeForUserSpeaker");
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Get current requests for speech list
        /// </summary>
        /// <param name="sessionId"></param>
        /// <param name="type"></param>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        private async Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int sessionId, int type, int cadenceId)
        {
            // Private overload used by the public composite reader. It runs the same session and
            // type checks but needs no council lookup.
            bool sessionExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == cadenceId);

            if (!sessionExists)
            {
                return Enumerable.Empty<DiscussionItemDTO>();
            }

            bool discussionTypeExists = await _ralreRoRepository.DyskusjaTypies.AnyAsync(discussionType => discussionType.Id == type);

            if (!discussionTypeExists)
            {
                return Enumerable.Empty<DiscussionItemDTO>();
            }

            // Uses the public procedure keyed by type and session, and always maps with the
            // Dicentis flag set to false.
            return _ralreRoRepository.GetDiscussionQuestionsVoicesPublic
                .ExecuteStoredProcedure("get_dyskusja_pytania_glosy_sid_public", type, sessionId)
                .AsNoTracking()
                .AsEnumerable()
                .Select(item => item.ToDiscussionPublicDTO(false));
        }

        /// <summary>
        /// Get current requests for speech list
        /// </summary>
        /// <param name="type"></param>
        /// <param name="currentUser"></param>
        /// <returns></returns>
        public async Task<IEnumerable<DiscussionItemDTO>> GetCurrentRequestList(int type, UserDTO currentUser)
        {
            // This overload has no session check; the council comes from the current user's Rid.
            bool discussionTypeExists = await _ralreRoRepository.DyskusjaTypies.AnyAsync(discussionType => discussionType.Id == type);

            if (!discussionTypeExists)
            {
                return Enumerable.Empty<DiscussionItemDTO>();
            }

            var council = await _ralreRoRepository.RadyMiejskies.SingleAsync(council => council.Id == currentUser.Rid);

            bool isDicentis = council.Dicentis;

            // Passes the current user's Id and Lid to the procedure together with the type.
            return _ralreRoRepository.GetDiscussionQuestionsVoices
                .ExecuteStoredProcedure("get_dyskusja_pytania_glosy", currentUser.Id, type, currentUser.Lid)
                .AsNoTracking()
                .AsEnumerable()
                .Select((item) => item.ToDiscussionDTO(isDicentis));
        }

        /// <summary>
        /// Gives an user floor to speak
        /// </summary>
        /// <param name="currentUser"></param>
        /// <param name="requestUserId"></param>
        /// <param name="discussionId"></param>
        /// <param name="sessionId"></param>
        /// <returns></returns>
        public async Task<DiscussEndDTO> GiveUserSpeech(int currentUser, int requestUserId, int discussionId, int sessionId)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Starts a speech through the same transaction-and-single-row pattern as the
                    // other write methods, returning the procedure's status and uid.
                    var entity = (await _ralreRoRepository.DiscussStarts.ExecuteStoredProcedure(
                        "dyskusja_start", currentUser, requestUserId, discussionId, sessionId)
                        .AsNoTracking()
                        .ToListAsync()).Single();

                    scope.Complete();

                    var output = new DiscussEndDTO()
                    {
                        Status = entity.status,
                        UserId = entity.uid
                    };

                    return output;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, "GiveUserSpeech");
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Get info about actual speaking user
        /// </summary>
        /// <returns></returns>
        public async Task<DiscussActiveDTO> GetActiveSpeechUser(int cadenceId)
        {
            // No transaction here: it is a read, and any exception is logged and turned into an
            // empty DTO.
            try
            {
                var entity = await _ralreRoRepository.DiscussActives.ExecuteStoredProcedure(
                    "pobierz_aktywnego_new", cadenceId)
                       .AsNoTracking()
                       .ToListAsync();

                // With no active speaker the method returns a DTO with default values rather than
                // null.
                if (!entity.Any())
                {
                    return new DiscussActiveDTO();
                }

                // Only the first row is used if the procedure returns several.
                var data = entity.First();

                var output = new DiscussActiveDTO
                {
                    DiscussionId = data.dgid is null ? -1 : data.dgid.Value,
                    CameraIp = data.kamera_ip,
                    CameraOverlay = string.IsNullOrEmpty(data.overlay) ? null : Convert.ToInt32(data.overlay),
                    CameraPosition = string.IsNullOrEmpty(data.pozycja) ? null : Convert.ToInt32(data.pozycja),
                    UserId = data.id is null ? -1 : data.id.Value,
                    IsCountdown = data.odliczaj is null ? false : data.odliczaj.Value,
                    MicrophoneId = data.micid,
                    Name = data.imie,
                    Role = data.nazwa,
                    StartTime = data.czas_startu.Value,
                    Surname = data.nazwisko,
                    Gong = data.gong,
                    Seconds = data.sekundy,
                    TurnOff = data.wylacz
                };

                return output;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "GetActiveSpeechUser");
                return new DiscussActiveDTO();
            }
        }

        /// <summary>
        /// 1. Complex get current data about floor and request list
        /// </summary>
        /// <param name="sessionId"></param>
        /// <param name="type"></param>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        public async Task<DiscussComplexDTO> GetComplexDiscussData(int sessionId, int type, int userId, int councilId, int cadenceId)
        {
            DiscussComplexDTO response = new DiscussComplexDTO();

            // Fetched first so the filter below can drop absent users from the request list.
            var presence = await _presence.GetSessionUserAbsenceUidsList(sessionId);

            // The active speaker is read before the request list so the speaker's own request can
            // be excluded.
            response.CurrentSpeech = await GetActiveSpeechUser(cadenceId);

            // Uses the council-aware overload, so a missing council makes this call throw.
            var requests = await GetCurrentRequestList(sessionId, type, userId, councilId, cadenceId);

            // Where is deferred and runs when the caller enumerates. For example, with requests
            // from users 3, 4 and 9, speaker 4 and absent list [9], only user 3 remains.
            response.DiscussRequestList = requests.Where(item => item.UserId != response.CurrentSpeech.UserId && !presence.Contains(item.UserId));

            return response;
        }

        /// <summary>
        /// 2. Complex get public current data about floor and request list
        /// </summary>
        /// <param name="sessionId"></param>
        /// <param name="type"></param>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        public async Task<DiscussComplexDTO> GetComplexDiscussDataPublicEndpoint(int sessionId, int type, int cadenceId)
        {
            DiscussComplexDTO response = new DiscussComplexDTO();

            // Same sequence as GetComplexDiscussData, but the request list comes from the private
            // public-procedure overload, with no council lookup.
            var presence = await _presence.GetSessionUserAbsenceUidsList(sessionId);

            response.CurrentSpeech = await GetActiveSpeechUser(cadenceId);

            var requests = await GetCurrentRequestList(sessionId, type, cadenceId);

            // Filters out the current speaker and absent users in the same way as the non-public
            // variant.
            response.DiscussRequestList = requests.Where(item => item.UserId != response.CurrentSpeech.UserId && !presence.Contains(item.UserId));

            return response;
        }

        /// <summary>
        /// Gives an user to floor to speak from guest list
        /// </summary>
        /// <param name="currentUser"></param>
        /// <param name="requestUserId"></param>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        public async Task<DiscussEndDTO> GiveUserSpeechFromGuestList(int currentUser, int requestUserId, int cadenceId)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Runs a different procedure from GiveUserSpeech but reads its row through the
                    // same DiscussStarts set, so the result has the same status and uid shape.
                    var entity = (await _ralreRoRepository.DiscussStarts.ExecuteStoredProcedure(
                        "udziel_glosu", requestUserId, 2, 1, cadenceId)
                        .AsNoTracking()
                        .ToListAsync()).Single();

                    scope.Complete();

                    var output = new DiscussEndDTO()
                    {
                        Status = entity.status,
                        UserId = entity.uid
                    };

                    return output;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, "GiveUserSpeechFromGuestList");
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Changes guest profile to special guest
        /// </summary>
        /// <param name="requestUserId"></param>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        public async Task<bool> AddUserToFavourite(int requestUserId, int cadenceId)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Keys must match the procedure's parameter names; the requested user and
                    // cadence are the only inputs.
                    Dictionary<string, object> parameters = new()
                    {
                        { "id", requestUserId },
                        { "kid", cadenceId }
                    };

                    await _ralreRoRepository.DiscussAddFavouriteGuests.ExecuteStoredProcedure(
                        "gosc_ulubiony", parameters);

                    // Nothing is read back; true is returned once the scope completes, and any
                    // failure is rethrown.
                    scope.Complete();

                    return true;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, "AddUserToFavourite");
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// 7. Gets all present discussion profile schemes for selected cadence, lock to current users specific role
        /// </summary>
        /// <param name="currentUser"></param>
        /// <returns></returns>
        public async Task<IEnumerable<DiscussionProfilesDTO>> GetDiscussionProfiles(UserDTO currentUser)
        {
            // Only profiles for the user's cadence (Kid) and council (Rid) that are not flagged as
            // deleted are included. The query is not run until it is counted or listed below.
            var profiles = _ralreRoRepository.DiscussionProfiles
                .Include(item => item.Trybies)
                .ThenInclude(item => item.TypNavigation)
                .Where(x => x.Kid == currentUser.Kid && x.Rid == currentUser.Rid && x.Usuniety == false)
                .AsNoTracking();

            // This count is a separate database round trip; when it is zero the method returns an
            // empty sequence without running the projection.
            if (await profiles.CountAsync() == 0)
            {
                return Enumerable.Empty<DiscussionProfilesDTO>();
            }

            // The projection is translated into one query that builds each profile with its nested
            // limits and materializes them with ToListAsync.
            var output = await profiles
                .Select(item => new DiscussionProfilesDTO
                {
                    Id = item.Id,
                    Name = item.Nazwa,
                    Defaults = item.Domyslny,
                    Limits = item.Trybies.Select(limit => new DiscussionProfilesLimitsDTO
                    {
                        IsBlock = limit.IsBlock,
                        FirstStatement = limit.Wypowiedz1,
                        SecondStatement = limit.Wypowiedz2,
                        ThirdStatement = limit.Wypowiedz3,
                        NextStatement = limit.WypowiedzKolejna,
                        IsSoundNotification = limit.Gong,
                        TurnOff = limit.Wylacz,
                        Type = limit.TypNavigation.Nazwa ?? string.Empty
                    })
                })
                .ToListAsync();

            return output;
        }
    }
}
