/*
 * Tracks who is present at a session and whether quorum confirmation is open for it. Every public
 * method that takes the current user first runs CheckSession, which throws NotFoundException
 * unless the session belongs to the user's cadence (Kid). All presence writes go through
 * SetPresence, which keeps a single Obecnosc row per person and session and appends an
 * ObecnoscCzas history row only when the value changes. The read methods build their list with
 * GetParticipants: every active-mandate participant, marked present when its id is in a set taken
 * from Obecnosc or from the quorum confirmations. Quorum on and off is the existence of a
 * KworumAktywne row for council, cadence and session.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Presence at a session and its quorum. The participants are the session's people with an
    /// active mandate (WidokSesjeUczestnicy); the presence list is kept in Obecnosc (one row per
    /// person and session) with every change logged in ObecnoscCzas. While the quorum is on
    /// (KworumAktywne), participants confirm their presence (KworumSesjeUzytkownicies).
    /// </summary>
    public class PresenceService : BaseService, IPresenceService
    {
        private readonly ILogger<PresenceService> _logger;

        public PresenceService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<PresenceService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        /// <summary>
        /// Returns every active-mandate participant, sorted by surname and then first name, with
        /// IsPresence set only when that person's Obecnosc row has Obecny true. A participant with
        /// no Obecnosc row counts as absent, and Obecnosc rows of people outside the participants
        /// view don't appear.
        /// </summary>
        public async Task<List<PresenceItemDTO>> GetCurrentPresences(int sessionId, UserDTO currentUser)
        {
            // The guard runs before any read, so a session from another cadence gives
            // NotFoundException rather than an empty list.
            await CheckSession(sessionId, currentUser.Kid);
            var present = await _ralreRoRepository.Obecnoscs.Where(item => item.Sid == sessionId && item.Obecny).Select(item => item.Lid).ToListAsync();
            return await GetParticipants(sessionId, present);
        }

        /// <summary>
        /// The same list as GetCurrentPresences, for the protocol of a session.
        /// </summary>
        public Task<List<PresenceItemDTO>> GetPresencesForSessionProtocol(int sessionId, UserDTO currentUser)
        {
            return GetCurrentPresences(sessionId, currentUser);
        }

        /// <summary>
        /// Distinct collapses a person who appears in several view rows for the same session. There
        /// is no session check here, so an unknown session id gives an empty sequence.
        /// </summary>
        public async Task<IEnumerable<int>> GetUserIdThatMayFormQuorum(int sessionId)
        {
            return await _ralreRoRepository.WidokSesjeUczestnicies
                .Where(item => item.Sid == sessionId && item.MandatAktywny == true)
                .Select(item => item.Id)
                .Distinct()
                .ToListAsync();
        }

        public async Task<IEnumerable<PresenceItemDTO>> SavePresences(int sessionId, IEnumerable<PresenceItemDTO> presencesData, UserDTO currentUser)
        {
            // TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow the
            // awaited repository calls; without it the transaction would not carry across the
            // awaits.
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    await CheckSession(sessionId, currentUser.Kid);

                    // Materialised once, so the caller's sequence is enumerated once for both the
                    // existence check and the loop.
                    var items = presencesData.ToList();
                    // The whole request is checked before anything is written: one unknown
                    // participant id rejects every item.
                    if (!await _ralreRoRepository.WidokSesjeUczestnicies.ExistAllAsync(sessionId, items.Select(item => item.Id)))
                    {
                        throw new NotFoundException("Cannot find participant with given data");
                    }

                    // SetPresence skips unchanged values, so only real changes produce history
                    // rows.
                    foreach (var item in items)
                    {
                        await SetPresence(sessionId, item.Id, item.IsPresence);
                    }

                    // Without Complete, disposing the scope rolls back every write made inside it.
                    scope.Complete();
                }
                catch (Exception ex)
                {
                    // The scope is never completed on this path, so the writes roll back; the
                    // exception is logged and rethrown unchanged.
                    _logger.LogError(ex, nameof(SavePresences));
                    scope.Dispose();
                    throw;
                }
            }

            // This read runs after the scope has been disposed, so it sees the committed state.
            return await GetCurrentPresences(sessionId, currentUser);
        }

        /// <summary>
        /// Adds a KworumAktywne row stamped with the local start time only when none exists for
        /// this council, cadence and session, so calling it twice leaves one row. cadenceId is also
        /// the Kid that the session must have.
        /// </summary>
        public async Task EnableQourum(int councilId, int cadenceId, int sessionId)
        {
            await CheckSession(sessionId, cadenceId);
            if (!await IsQourumIsActive(councilId, cadenceId, sessionId))
            {
                await _ralreRoRepository.KworumAktywnes.AddAsync(new KworumAktywne { Rid = councilId, Kid = cadenceId, Sid = sessionId, Start = DateTime.Now });
            }
        }

        /// <summary>
        /// Removes every matching row, so duplicates go too, and does nothing when there are none.
        /// No session check is made, and confirmations in KworumSesjeUzytkownicies are left as they
        /// are.
        /// </summary>
        public async Task DisableQourum(int councilId, int cadenceId, int sessionId)
        {
            var rows = await _ralreRoRepository.KworumAktywnes.Where(item => item.Rid == councilId && item.Kid == cadenceId && item.Sid == sessionId).ToListAsync();
            if (rows.Any())
            {
                await _ralreRoRepository.KworumAktywnes.DeleteRangeAsync(rows);
            }
        }

        public async Task<bool> IsQourumIsActive(int councilId, int cadenceId, int sessionId)
        {
            // The quorum counts as active when any row exists for the exact council, cadence and
            // session.
            return await _ralreRoRepository.KworumAktywnes.AnyAsync(item => item.Rid == councilId && item.Kid == cadenceId && item.Sid == sessionId);
        }

        public async Task<List<IGrouping<string, PresenceItemTimeDTO>>> GetPresenceListByTime(UserDTO currentUser, int sid)
        {
            await CheckSession(sid, currentUser.Kid);
            // Each group holds the history rows that share one PresesnceTime value, and that value
            // is the group Key.
            return _ralreRoRepository.ObecnoscCzas.GetPresenceInTime(sid)
                .GroupBy(item => item.PresesnceTime)
                .ToList();
        }

        public Task<List<PresenceItemDTO>> GetPartialPresenceResult(UserDTO currentUser, int sessionId)
        {
            // The casts throw InvalidOperationException when the user has no Rid or Kid.
            return GetPartialPresenceResult((int)currentUser.Rid!, (int)currentUser.Kid!, sessionId);
        }

        /// <summary>
        /// The participants, present when they have confirmed their presence for the quorum.
        /// </summary>
        public async Task<List<PresenceItemDTO>> GetPartialPresenceResult(int councilId, int cadenceId, int sessionId)
        {
            await CheckSession(sessionId, cadenceId);
            // Confirmations are filtered by session only. A null PersonId becomes 0 so that the
            // ids fit a List<int>.
            var confirmed = await _ralreRoRepository.KworumSesjeUzytkownicies
                .Where(item => item.SessionId == sessionId)
                .Select(item => item.PersonId ?? 0)
                .ToListAsync();
            return await GetParticipants(sessionId, confirmed);
        }

        /// <summary>
        /// Unlike SavePresences, this does not check the person id against the participants view
        /// and uses no transaction.
        /// </summary>
        public async Task SetUserPresence(UserDTO currentUser, int sessionId, int personId)
        {
            await CheckSession(sessionId, currentUser.Kid);
            await SetPresence(sessionId, personId, true);
        }

        /// <summary>
        /// Nothing is deleted: the person is marked absent through SetPresence, which also logs the
        /// change.
        /// </summary>
        public async Task DeleteUserPresence(UserDTO currentUser, int sessionId, int personId)
        {
            await CheckSession(sessionId, currentUser.Kid);
            await SetPresence(sessionId, personId, false);
        }

        /// <summary>
        /// Only people with an Obecnosc row explicitly marked absent are returned. Participants
        /// without a row are left out, and no session check is made.
        /// </summary>
        public async Task<List<int?>> GetSessionUserAbsenceUidsList(int sessionId)
        {
            return await _ralreRoRepository.Obecnoscs
                .Where(item => item.Sid == sessionId && !item.Obecny)
                .Select(item => (int?)item.Lid)
                .ToListAsync();
        }

        /// <summary>
        /// Three cases. With no row, it inserts Obecnosc with the given value and logs it. With a
        /// differing row, for example stored true and asked false, it updates the value and time
        /// and logs 0. With an equal value it returns without writing, so repeated calls add no
        /// history.
        /// </summary>
        private async Task SetPresence(int sessionId, int personId, bool present)
        {
            var row = await _ralreRoRepository.Obecnoscs.FirstOrDefaultAsync(item => item.Sid == sessionId && item.Lid == personId);
            if (row == null)
            {
                await _ralreRoRepository.Obecnoscs.AddAsync(new Obecnosc { Sid = sessionId, Lid = personId, Obecny = present, Czas = DateTime.Now });
            }
            else if (row.Obecny != present)
            {
                row.Obecny = present;
                row.Czas = DateTime.Now;
                await _ralreRoRepository.Obecnoscs.UpdateAsync(row);
            }
            else
            {
                // This early return is what keeps unchanged calls from reaching the history insert
                // below.
                return;
            }

            // In the history row, Rid carries the person id and Obecnosc is stored as 1 for
            // present and 0 for absent.
            await _ralreRoRepository.ObecnoscCzas.AddAsync(new ObecnoscCza { Sid = sessionId, Rid = personId, Obecnosc = present ? 1 : 0, Czas = DateTime.Now });
        }

        /// <summary>
        /// Example: participants {3, 5, 8} and presentIds {5, 9} give three rows with only 5
        /// present; 9 is ignored because it isn't a participant.
        /// </summary>
        private async Task<List<PresenceItemDTO>> GetParticipants(int sessionId, List<int> presentIds)
        {
            // The ids are materialised so that Contains in the next query becomes an IN list over
            // a plain in-memory collection.
            var participantIds = (await GetUserIdThatMayFormQuorum(sessionId)).ToList();
            return await _ralreRoRepository.Ludzies
                .Where(person => participantIds.Contains(person.Id))
                .OrderBy(person => person.Nazwisko).ThenBy(person => person.Imie)
                .Select(person => new PresenceItemDTO
                {
                    Id = person.Id,
                    Name = person.Imie,
                    Surname = person.Nazwisko,
                    IsPresence = presentIds.Contains(person.Id)
                })
                .AsNoTracking()
                .ToListAsync();
        }

        /// <summary>
        /// cadenceId is nullable because callers pass currentUser.Kid straight through.
        /// </summary>
        private async Task CheckSession(int sessionId, int? cadenceId)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == cadenceId))
            {
                throw new NotFoundException("Cannot find session with given data!");
            }
        }
    }
}
