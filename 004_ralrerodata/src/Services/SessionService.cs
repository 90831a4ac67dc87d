/*
 * Manages Sesje rows for the caller's Kid: creating, editing, soft-deleting, locking, searching
 * and duplicating them, plus templates (Sesje rows with Szablon set to true), breaks,
 * interactive-session markers, recording links and publishing a voting report to BIP. Most reads
 * first check with AnyAsync and throw NotFoundException, then load the row with SingleAsync. Most
 * list reads turn each entity into a SessionDTO through GetSessionResponseItem, which fetches
 * groups and agenda from the injected services. Most writes open a TransactionScope with async
 * flow, so every repository or delegated service call awaited inside it joins one ambient
 * transaction. That transaction commits only when Complete is reached. The agenda, voting, notes,
 * statement and repository services do the copying of points and their attached data, driven by
 * the list of copied agenda items this class collects.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.BipDTO;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SessionTemplateDTO;
using ralrero.data.DTOs.SignalRDTO.Session;
using ralrero.data.Enums;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using Newtonsoft.Json;
using System.Globalization;
using System.Net;
using System.Security.Cryptography;
using System.Web;

namespace ralrero.data.Services
{
    /// <summary>
    /// Derives from BaseService, which supplies the _ralreRoRepository, _configuration and _measure
    /// members used throughout. All data access here goes through that repository or through the
    /// injected services.
    /// </summary>
    public sealed class SessionService : BaseService, ISessionService
    {
        /// <summary>
        /// Each catch block logs the exception under the method's name before it rethrows or
        /// returns a fallback value.
        /// </summary>
        private readonly ILogger<SessionService> _logger;
        /// <summary>
        /// Returns the groups attached to a session for a given user. GetSessionResponseItem calls
        /// it only when the user has a non-zero Id.
        /// </summary>
        private readonly IGroupsService _groups;
        /// <summary>
        /// Lists a session's agenda points and copies points, subpoints and their related data from
        /// one session to another.
        /// </summary>
        private readonly IAgendasService _agenda;
        /// <summary>
        /// In the shown code, used only by DuplicateSession to copy attachments to the new
        /// session's points.
        /// </summary>
        private readonly IRepositoryService _repository;
        /// <summary>
        /// In the shown code, used only by DuplicateSession to copy notes.
        /// </summary>
        private readonly INotesService _notes;
        /// <summary>
        /// Realigns voting groups after a session update and copies votings when a session is
        /// duplicated.
        /// </summary>
        private readonly IVotingService _voting;
        /// <summary>
        /// In the shown code, used only by DuplicateSession to copy statements.
        /// </summary>
        private readonly IStatementService _statement;

        /// <summary>
        /// The repository, configuration and timing measure go to BaseService. The other services
        /// are only stored here for later delegation.
        /// </summary>
        public SessionService(ILogger<SessionService> logger, IGroupsService groups,
            IAgendasService agenda, IeSesjaRepository ralreRoRepository, IConfiguration configuration,
            IExecutionTimeMeasure measure, INotesService notes, IStatementService statement, IRepositoryService repository, IVotingService voting)
            : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _groups = groups;
            _agenda = agenda;
            _repository = repository;
            _voting = voting;
            _notes = notes;
            _statement = statement;
        }

        /// <summary>
        /// Wraps AddSession in its own scope so the new Sesje row and its SesjeGrupy rows commit
        /// together. On any failure the scope is disposed without Complete, which rolls both back,
        /// and the exception reaches the caller.
        /// </summary>
        public async Task<int> AddSessionDirectly(SessionFormDTO request, UserDTO currentUser)
        {
            // TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow
            // execution across awaits. Without it, continuations resumed on other threads would
            // run outside the transaction.
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                var result = await AddSession(request, currentUser);
                transaction.Complete();
                return result;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(AddSessionDirectly));
                // Disposing before Complete rolls the transaction back right away, before the
                // exception is rethrown.
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Opens no transaction itself. AddSessionDirectly and AddSessionBasendOnTemplate call it
        /// inside their scopes. It builds a new active Sesje row owned by the caller's Kid, inserts
        /// it, attaches the requested groups and returns the new Id.
        /// </summary>
        private async Task<int> AddSession(SessionFormDTO request, UserDTO currentUser)
        {
            try
            {
                // ParseExact with "yyyy-MM-dd" and the invariant culture throws FormatException
                // for any other layout, such as a day-first or slash-separated value; the
                // exception is logged and rethrown. An empty name is stored as null so readers
                // fall back to a group's default meeting name. An empty end date becomes null, and
                // a null is_authorized becomes false. Godzina is stored as raw text and only
                // parsed when a DTO is built.
                var session = new Sesje
                {
                    NazwaPos = string.IsNullOrEmpty(request.name) ? null : request.name,
                    Numer = request.number,
                    Aktywny = true,
                    Publiczna = request.is_public,
                    Czas = DateTime.ParseExact(request.meeting_date, "yyyy-MM-dd", CultureInfo.InvariantCulture),
                    Godzina = request.meeting_time,
                    KoniecPosiedzenia = string.IsNullOrEmpty(request.end_meeting_date) ? null : DateTime.ParseExact(request.end_meeting_date, "yyyy-MM-dd", CultureInfo.InvariantCulture),
                    Sygnatura = request.signature,
                    Miejsce = request.meeting_place,
                    Zalogowani = request.is_authorized.GetValueOrDefault(),
                    Kid = currentUser.Kid
                };

                // CzasPublikacji is stamped the first time a session is requested as public or
                // Zalogowani. UpdateSession applies the same rule and never clears the value once
                // set.
                if (!session.CzasPublikacji.HasValue)
                {
                    if (request.is_public.GetValueOrDefault() || request.is_authorized.GetValueOrDefault())
                        session.CzasPublikacji = DateTime.Now;
                }

                // The insert must come first because the Id returned by AddAsync is the Sid
                // written into every group row.
                session = await _ralreRoRepository.Sesjes.AddAsync(session);
                // A null or empty group_ids list returns early inside AssingSessionGroups, so the
                // session is created with no groups.
                await AssingSessionGroups(session.Id, request.group_ids, currentUser);
                return session.Id;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(AddSession));
                throw;
            }
        }

        /// <summary>
        /// Soft delete: only Aktywny is cleared, and the row and its groups stay. The lookup is
        /// limited to the caller's Kid, so an Id belonging to another Kid raises NotFoundException.
        /// Aktywny is not filtered, so repeating the call on an already inactive session succeeds
        /// again.
        /// </summary>
        public async Task DeteleSession(int sessionId, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                // Checking with AnyAsync first makes a missing session surface as
                // NotFoundException instead of the InvalidOperationException that SingleAsync
                // throws on no match.
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId))
                {
                    throw new NotFoundException("Cannot find session with given data!");
                }
                var entity = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId);

                entity.Aktywny = false;
                await _ralreRoRepository.Sesjes.UpdateAsync(entity);
                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(DeteleSession));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Returns an empty sequence without further queries unless some active, non-template
        /// session of the Kid starts inside [minDate, maxDate] or ends on or after minDate.
        /// Otherwise the repository query picks the sessions, excluding blocked groups. Each
        /// session is mapped through GetSessionResponseItem with groups but no agenda.
        /// </summary>
        public async Task<IEnumerable<SessionDTO>> GetAllSessions(UserDTO currentUser, DateTime minDate, DateTime maxDate, bool skipSessionWithEndMeetingFromPast = false)
        {
            // A default DateTime passed as minDate means no lower bound, so it is replaced by a
            // fixed early date that still works in the database comparison.
            if (minDate == DateTime.MinValue) minDate = new DateTime(1900, 1, 1);

            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Aktywny == true &&
                        ((session.Czas >= minDate && session.Czas <= maxDate) || session.KoniecPosiedzenia >= minDate) &&
                        session.Szablon == false))
            {
                return Enumerable.Empty<SessionDTO>();
            }

            // Blocked groups for this user are the GrupyBlokada rows whose Uid equals the user's
            // Lid. Their Lid values are passed on to the repository query.
            var blockedGroupIds = await _ralreRoRepository.GrupyBlokada
                .Where(x => x.Uid == currentUser.Lid)
                .Select(x => x.Lid)
                .ToListAsync();

            var sessions = await _ralreRoRepository.Sesjes.GetAllSessions(currentUser.Kid.Value, minDate, maxDate, blockedGroupIds).ToListAsync();
            var response = new List<SessionDTO>();
            // Sessions are mapped one at a time, and each mapping awaits its own group lookup, so
            // there is one extra round trip per session returned.
            foreach (var session in sessions)
            {
                response.Add(await GetSessionResponseItem(session, currentUser));
            }
            return response;
        }

        /// <summary>
        /// Builds each DTO inline instead of through GetSessionResponseItem. The result therefore
        /// carries no groups, publication flags or is_end, and holds only the 100 sessions with the
        /// latest Czas.
        /// </summary>
        public async Task<IEnumerable<SessionDTO>> GetAllSessions(UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Aktywny == true &&
                        session.Szablon == false))
            {
                return Enumerable.Empty<SessionDTO>();
            }

            var blocked_groups_ids = await _ralreRoRepository.GrupyBlokada
                .Where(x => x.Uid == currentUser.Lid)
                .Select(x => x.Lid)
                .ToListAsync();
            // Group data for the whole Kid is loaded once. Each session's name and default group
            // are then looked up in this in-memory list, with no per-session query.
            var groups = await _ralreRoRepository.LudzieTypies.GetGroupsWithSessionsId(currentUser.Kid.Value);
            // Sorting before Take makes the 100 kept sessions the most recent by Czas.
            // AsEnumerable defers execution, so the query runs synchronously when the foreach
            // below enumerates it.
            var sessions = _ralreRoRepository.Sesjes.GetAllSessions(currentUser.Kid.Value, blocked_groups_ids)
                .OrderByDescending(session => session.Czas)
                .Take(100)
                .AsEnumerable();

            var response = new List<SessionDTO>();
            foreach (var item in sessions)
            {
                // The name is NazwaPos when set, else the NazwaPosiedzeniaDefault of the first
                // group row for that session, else an empty string. default_group_name is filled
                // only when NazwaPos is empty. meeting_date adds the parsed Godzina to Czas: a
                // Godzina of "10:30" moves midnight to 10:30. Czas.Value throws
                // InvalidOperationException when Czas is null.
                response.Add(new SessionDTO
                {
                    id = item.Id,
                    name = item.NazwaPos ?? groups.Where(x => x.Sid == item.Id).Select(x => x.NazwaPosiedzeniaDefault).FirstOrDefault() ?? string.Empty,
                    number = item.Numer,
                    signature = item.Sygnatura,
                    meeting_place = item.Miejsce,
                    default_group_name = string.IsNullOrEmpty(item.NazwaPos) ? groups.Where(x => x.Sid == item.Id).Select(x => x.NazwaGrupy).FirstOrDefault() : string.Empty,
                    meeting_date = item.Czas.Value + GetMeetingTimeStatic(item.Godzina),
                    end_meeting_date = item.KoniecPosiedzenia
                });
            }
            return response;
        }

        /// <summary>
        /// The existence check ignores the date window. A Kid that has only current or future
        /// sessions gets past it and receives an empty list from the repository query. At most the
        /// 10 newest sessions in the window are returned.
        /// </summary>
        public async Task<IEnumerable<SessionDTO>> GetArchiveSessions(UserDTO currentUser)
        {
            // Both bounds are taken from the local clock including the time of day. A call at
            // 15:00 gives a window from 60 days earlier at 15:00 up to yesterday at 15:00.
            var minDate = DateTime.Now.AddDays(-60);
            var maxDate = DateTime.Now.AddDays(-1);

            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Aktywny == true &&
                        session.Szablon == false))
            {
                return Enumerable.Empty<SessionDTO>();
            }

            var blocked_groups_ids = await _ralreRoRepository.GrupyBlokada
                .Where(x => x.Uid == currentUser.Lid)
                .Select(x => x.Lid)
                .ToListAsync();

            // Blocked group ids are passed as in GetAllSessions. Ordering and Take are applied in
            // the query before it is materialized.
            var sessions = await _ralreRoRepository.Sesjes
               .GetAllArchiveSessions(currentUser.Kid.Value, minDate, maxDate, blocked_groups_ids)
               .OrderByDescending(x => x.Czas).Take(10)
               .ToListAsync();
            var response = new List<SessionDTO>();
            foreach (var item in sessions)
            {
                response.Add(await GetSessionResponseItem(item, currentUser));
            }
            return response;
        }

        /// <summary>
        /// Same filter as the date-range GetAllSessions, but the Kid and Lid come as plain
        /// arguments instead of from a user. Blocked groups are looked up for the given lid.
        /// </summary>
        public async Task<IEnumerable<SessionDTO>> GetAllSessionsForIntegration(int kid, int lid, DateTime minDate, DateTime maxDate)
        {
            if (minDate == DateTime.MinValue) minDate = new DateTime(1900, 1, 1);

            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == kid &&
                        session.Aktywny == true &&
                        ((session.Czas >= minDate && session.Czas <= maxDate) || session.KoniecPosiedzenia >= minDate) &&
                        session.Szablon == false))
            {
                return Enumerable.Empty<SessionDTO>();
            }

            var blockedGroupIds = await _ralreRoRepository.GrupyBlokada
                .Where(x => x.Uid == lid)
                .Select(x => x.Lid)
                .ToListAsync();

            var sessions = await _ralreRoRepository.Sesjes.GetAllSessionsForIntegraion(kid, minDate, maxDate, blockedGroupIds).ToListAsync();
            var response = new List<SessionDTO>();
            foreach (var session in sessions)
            {
                // A fresh UserDTO is passed instead of a real user, and GetSessionResponseItem
                // loads groups only for a non-zero Id. With fulfillData but no groups,
                // GetSessionName returns NazwaPos or an empty string.
                response.Add(await GetSessionResponseItem(session, new UserDTO(), withAgenda: false, publicInfo: false, fulfillData: true));
            }
            return response;
        }

        /// <summary>
        /// Adds the passed list in place. For each DTO whose meeting_date differs from
        /// end_meeting_date, it adds one clone per extra day with meeting_date shifted by that many
        /// days. Example: a start on day D at 09:00 and an end on D+2 give a difference of 2 days,
        /// producing clones at D+1 09:00 and D+2 09:00. A null end date makes the difference null,
        /// so the loop condition is false and no clone is added.
        /// </summary>
        private List<SessionDTO> prepareMultiDaySessions(List<SessionDTO> sessions)
        {
            // Create additional session if start_day != end_day and shift date
            var multiDaySession = sessions.Where(item => item.meeting_date != item.end_meeting_date).ToList();

            // multiDaySession was copied with ToList, so adding clones to sessions does not change
            // the collection being iterated.
            foreach (var item in multiDaySession)
            {
                // KoniecPosiedzenia, as written by this service, holds a date with no time, while
                // meeting_date includes the hour. Subtracting the start's Date keeps the hour out
                // of the day count, so a session ending on its own start day yields zero clones.
                TimeSpan? differ = item.end_meeting_date - item.meeting_date?.Date;
                for (int i = 1; i <= differ?.TotalDays; i++)
                {
                    // Each clone receives its own shifted meeting_date, and all other fields match
                    // the source item.
                    var additionalItem = (SessionDTO)item.Clone();
                    additionalItem.meeting_date = item.meeting_date?.AddDays(i);
                    sessions.Add(additionalItem);
                }
            }
            // OrderBy is a stable sort, so each original stays ahead of its clones and the clones
            // keep day order within the same id.
            return sessions.OrderBy(item => item.id).ToList();
        }

        /// <summary>
        /// Lists only active template rows of the Kid, mapped the same way as ordinary sessions
        /// with groups and no agenda.
        /// </summary>
        public async Task<IEnumerable<SessionDTO>> GetAllSessionsTemplate(UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Aktywny == true &&
                        session.Szablon == true))
            {
                return Enumerable.Empty<SessionDTO>();
            }
            var sessions = await _ralreRoRepository.Sesjes.GetAllSessionTemplates(currentUser.Kid.Value);

            var response = new List<SessionDTO>();
            foreach (var session in sessions)
            {
                response.Add(await GetSessionResponseItem(session, currentUser));
            }
            return response;
        }

        /// <summary>
        /// Only active sessions of the caller's Kid are found. With fulfillData false the name
        /// stays the raw NazwaPos instead of falling back to a group's default name.
        /// </summary>
        public async Task<SessionDTO> GetSessionById(int sessionId, UserDTO currentUser, bool fulfillData = true)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Aktywny == true))
            {
                throw new NotFoundException("Cannot find session with given data");
            }

            var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Aktywny == true);

            return await GetSessionResponseItem(session, currentUser, fulfillData: fulfillData);

        }

        /// <summary>
        /// Central mapper from a Sesje row to SessionDTO. withAgenda adds the agenda list.
        /// publicInfo keeps the raw NazwaPos, forces is_authorized to false and empties Groups.
        /// fulfillData, when publicInfo is off, resolves a missing name from the groups. comment is
        /// always empty and is_published mirrors Aktywny.
        /// </summary>
        private async Task<SessionDTO> GetSessionResponseItem(Sesje session, UserDTO currentUser, bool withAgenda = false, bool publicInfo = false, bool fulfillData = true)
        {
            var groups = new List<GroupItemDTO>();
            // A null user or one with Id 0 skips the group service entirely, leaving an empty
            // group list for both the name fallback and the Groups field.
            if (currentUser != null && currentUser.Id != 0)
            {
                groups = (await _groups.GetGroupsBySession(session.Id, currentUser)).ToList();
            }

            var response = new SessionDTO
            {
                id = session.Id,
                name = publicInfo ? session.NazwaPos : fulfillData ? await GetSessionName(session.NazwaPos, currentUser, groups) : session.NazwaPos,
                number = session.Numer,
                comment = string.Empty,
                is_published = session.Aktywny,
                is_public = session.Publiczna,
                is_authorized = !publicInfo && session.Zalogowani,
                signature = session.Sygnatura,
                meeting_place = session.Miejsce,
                meeting_date = session.Czas.Value + GetMeetingTime(session.Godzina),
                end_meeting_date = session.KoniecPosiedzenia,
                is_end = session.Zakonczone,
                Groups = publicInfo ? new List<GroupItemDTO>() : groups,
                AgendaItems = withAgenda ? await _agenda.GetAgendaListForSessionId(session.Id, currentUser, publicInfo) : new List<AgendaDTO>()
            };
            return response;
        }

        /// <summary>
        /// Mapper used only for Zalogowani sessions reached by code. It never loads groups, reports
        /// is_authorized as false and takes the agenda from GetAgendaListBySessionIdForPublicInfo.
        /// </summary>
        private async Task<SessionDTO> GetSessionResponseItemForPublicInfo(Sesje session)
        {
            var response = new SessionDTO
            {
                id = session.Id,
                name = session.NazwaPos,
                number = session.Numer,
                comment = string.Empty,
                is_published = session.Aktywny,
                is_public = session.Publiczna,
                is_authorized = false,
                signature = session.Sygnatura,
                meeting_place = session.Miejsce,
                meeting_date = session.Czas.Value + GetMeetingTime(session.Godzina),
                end_meeting_date = session.KoniecPosiedzenia,
                is_end = session.Zakonczone,
                Groups = new List<GroupItemDTO>(),
                AgendaItems = await _agenda.GetAgendaListBySessionIdForPublicInfo(session.Id)
            };
            return response;
        }

        /// <summary>
        /// Same lookup as GetSessionById, but the bare true passed to GetSessionResponseItem is
        /// withAgenda, so the agenda items are included.
        /// </summary>
        public async Task<SessionDTO> GetSessionByIdWithAgenda(int sessionId, UserDTO currentUser)
        {

            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Aktywny == true))
            {
                throw new NotFoundException("Cannot find session with given data");
            }

            var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Aktywny == true);


            return await GetSessionResponseItem(session, currentUser, true);
        }

        /// <summary>
        /// Finds a session by its Kod alone, without a Kid filter. SingleAsync throws if two active
        /// sessions share a code. Zalogowani sessions are rejected as not found. The tuple holds
        /// the public DTO with agenda, the council name and the session's Kid.
        /// </summary>
        public async Task<Tuple<SessionDTO, string, int>> GetSessionByCodeForPublic(string code)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kod == code &&
                        session.Aktywny == true))
            {
                throw new NotFoundException("Cannot find session with given data");
            }

            var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kod == code &&
                        session.Aktywny == true);


            // Sessions marked Zalogowani are served only through GetSessionByCodeForPublicAllInfo.
            if (session.Zalogowani) throw new NotFoundException("Session is hide");

            // The RadyKadencjes row whose Id equals the session's Kid supplies the Rid that
            // locates the RadyMiejskies row. FirstOrDefault turns a missing row into 0 and then a
            // null name, not an exception.
            var rid = await _ralreRoRepository.RadyKadencjes.Where(x => x.Id == session.Kid).Select(x => x.Rid).FirstOrDefaultAsync();
            var councilName = await _ralreRoRepository.RadyMiejskies.Where(x => x.Id == rid).Select(x => x.Nazwa).FirstOrDefaultAsync();
            var sessionData = await GetSessionResponseItem(session, new UserDTO(), withAgenda: true, publicInfo: true, fulfillData: true);
            // Kid.Value throws if the session has no Kid.
            return new Tuple<SessionDTO, string, int>(sessionData, councilName, session.Kid.Value);
        }

        /// <summary>
        /// Mirror of GetSessionByCodeForPublic that accepts only sessions marked Zalogowani and
        /// maps them with GetSessionResponseItemForPublicInfo.
        /// </summary>
        public async Task<Tuple<SessionDTO, string, int>> GetSessionByCodeForPublicAllInfo(string code)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kod == code &&
                        session.Aktywny == true))
            {
                throw new NotFoundException("Cannot find session with given data");
            }

            var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kod == code &&
                        session.Aktywny == true);


            if (!session.Zalogowani) throw new NotFoundException("Session is hide");

            var rid = await _ralreRoRepository.RadyKadencjes.Where(x => x.Id == session.Kid).Select(x => x.Rid).FirstOrDefaultAsync();
            var councilName = await _ralreRoRepository.RadyMiejskies.Where(x => x.Id == rid).Select(x => x.Nazwa).FirstOrDefaultAsync();
            var sessionData = await GetSessionResponseItemForPublicInfo(session);
            return new Tuple<SessionDTO, string, int>(sessionData, councilName, session.Kid.Value);
        }


        /// <summary>
        /// Returns the Kod of an active, non-template session of the caller's Kid.
        /// </summary>
        public async Task<string> GetSessionCode(int sessionId, UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Id == sessionId &&
                        session.Kid == currentUser.Kid &&
                        session.Aktywny == true &&
                        session.Szablon == false))
            {
                throw new NotFoundException("Cannot find session with given data");
            }

            // FirstAsync always finds a row here, because the check above already matched one with
            // the same Id, Kid and Aktywny.
            return await _ralreRoRepository
                   .Sesjes.Where(session => session.Id == sessionId &&
                        session.Kid == currentUser.Kid &&
                        session.Aktywny == true)
                   .Select(x => x.Kod)
                   .AsNoTracking()
                   .FirstAsync();

        }

        /// <summary>
        /// No scope is opened here. UpdateSession completes its own scope before the voting groups
        /// are realigned with the new group_ids, unless the caller supplies an outer transaction.
        /// </summary>
        public async Task UpdateSessionWithVotingsGroups(int sessionId, SessionFormDTO request, UserDTO currentUser)
        {
            try
            {
                await UpdateSession(sessionId, request, currentUser);
                await _voting.UpdateVotingsGroupsForSession(request.group_ids, sessionId);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(UpdateSessionWithVotingsGroups));
                throw;
            }
        }

        /// <summary>
        /// Rewrites every form field of a session of the caller's Kid and replaces its group
        /// assignment, all in one scope. Sessions with Zakonczone set are rejected as not found;
        /// LockSession sets that flag.
        /// </summary>
        public async Task UpdateSession(int sessionId, SessionFormDTO request, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Zakonczone == false))
                {
                    throw new NotFoundException("Cannot find session with given data!");
                }
                // The second query drops the Zakonczone filter, but the check above has already
                // confirmed the same Id and Kid.
                var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId);

                session.NazwaPos = string.IsNullOrEmpty(request.name) ? null : request.name;
                session.Numer = request.number;
                // Aktywny comes from is_published, so an update can hide a session or bring back
                // one hidden by DeteleSession.
                session.Aktywny = request.is_published;
                session.Publiczna = request.is_public;
                session.Czas = DateTime.ParseExact(request.meeting_date, "yyyy-MM-dd", CultureInfo.InvariantCulture);
                session.Godzina = request.meeting_time;
                session.KoniecPosiedzenia = string.IsNullOrEmpty(request.end_meeting_date) ? null : DateTime.ParseExact(request.end_meeting_date, "yyyy-MM-dd", CultureInfo.InvariantCulture);
                session.Sygnatura = request.signature;
                session.Miejsce = request.meeting_place;
                session.Zalogowani = request.is_authorized.GetValueOrDefault();
                // CzasEdycji is stamped on every update. CzasPublikacji follows the set-once rule
                // shared with AddSession.
                session.CzasEdycji = DateTime.Now;

                if (!session.CzasPublikacji.HasValue)
                {
                    if (request.is_public.GetValueOrDefault() || request.is_authorized.GetValueOrDefault())
                        session.CzasPublikacji = DateTime.Now;
                }

                session = await _ralreRoRepository.Sesjes.UpdateAsync(session);
                // Groups are replaced rather than merged: every active SesjeGrupy row is
                // deactivated, then the requested groups are inserted as new rows. A null or empty
                // group_ids leaves the session with no active group.
                await UnassingAllSessionGroups(session.Id);
                await AssingSessionGroups(sessionId, request.group_ids, currentUser);
                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(UpdateSession));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Collects the metadata of one active, non-template session into a single DTO: session
        /// fields, council and term years, per-user read times and the session's group types.
        /// </summary>
        public async Task<SessionComplexMetadataDTO> GetSessionMetadata(int sessionId, UserDTO currentUser)
        {

            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Szablon == false &&
                        session.Aktywny == true))
                {
                    throw new NotFoundException();
                }

                var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Id == sessionId &&
                        session.Szablon == false &&
                        session.Aktywny == true);

                // SingleAsync throws when the term or council row is missing; the exception is
                // logged and rethrown.
                var councilCadence = await _ralreRoRepository.RadyKadencjes.SingleAsync(item => item.Id == session.Kid);
                var council = await _ralreRoRepository.RadyMiejskies.SingleAsync(item => item.Id == councilCadence.Rid);
                // Lid.Value throws for a user without a Lid. The order of this list matters
                // because later values are taken from its last entries.
                var groups = await _ralreRoRepository.LudzieTypies.BySessionId(sessionId, currentUser.Lid.Value);

                var dto = new SessionComplexMetadataDTO();
                dto.Session = new SessionMetadataDTO
                {
                    id = session.Id,
                    isNumberSession = groups.LastOrDefault()?.NumeracjaPosiedzen ?? false,
                    session_numbering_format = groups.LastOrDefault()?.FormatNumeracjiPosiedzen == null ? null : (AgendaPointNumbering?)groups.LastOrDefault()?.FormatNumeracjiPosiedzen,
                    name = groups.Where(x => !string.IsNullOrEmpty(x.NazwaPosiedzenia)).LastOrDefault()?.NazwaPosiedzenia ?? string.Empty,
                    number = session.Numer ?? 0,
                    signature = session.Sygnatura ?? string.Empty,
                    meeting_time = session.Godzina ?? string.Empty,
                    meeting_date = session.Czas.HasValue ? session.Czas.Value : DateTime.MinValue,
                    meeting_place = session.Miejsce,
                    added_time = session.CzasDodania,
                    last_edit_time = session.CzasEdycji,
                    publication_date = session.CzasPublikacji,
                    end_meeting_date = session.KoniecPosiedzenia,
                };

                dto.CityCouncil = new CityCouncilDTO
                {
                    city = council.Miasto ?? string.Empty,
                    name = council.Nazwa ?? string.Empty,
                    year_from = councilCadence.RokOd.GetValueOrDefault(-1),
                    year_to = councilCadence.RokDo.GetValueOrDefault(-1)
                };

                // The Select is deferred, so the read rows are projected only when the caller
                // enumerates UserSessionReads, after this method and its try block have returned.
                dto.UserSessionReads = _ralreRoRepository.Ludzies.GetPeopleSessionRead(sessionId)
                .Select(item => new UserSessionReadDTO
                {
                    id = item.Item1.Id,
                    name = item.Item1.Imie ?? string.Empty,
                    last_name = item.Item1.Nazwisko ?? string.Empty,
                    first_read = item.Item2.Czas,
                    last_read = item.Item2.LastCzas,
                });;

                // Also deferred: one PeopleTypeItemDTO per group, built when the caller enumerates
                // UserTypes.
                dto.UserTypes = groups.Select(item => new PeopleTypeItemDTO
                {
                    name = item.Nazwa,
                    meeting_name = item.NazwaPosiedzenia,
                    is_meeting_numbered = item.NumeracjaPosiedzen,
                    resolution_name = item.UchwalyNazwa,
                    resulution_schema = item.UchwalyNumeracjaSchemat ?? string.Empty,
                    is_registry = item.Rejestr
                });

                return dto;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetSessionMetadata));
                throw;
            }
        }

        /// <summary>
        /// With status false nothing is written and the method still returns true. With status true
        /// it adds one AktywnePunkty row linking the point to a discussion profile.
        /// </summary>
        public async Task<bool> SetActivePoint(int sessionId, int pointId, int kid, int rid, bool status)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (status)
                {


                    // FirstOrDefault yields 0 both when the point does not exist in this session
                    // and when its ProfilDyskusji is 0.
                    int pointProfileId = await _ralreRoRepository.Punkties
                        .Where(point => point.Id == pointId && point.Sid == sessionId)
                        .Select(item => item.ProfilDyskusji)
                        .FirstOrDefaultAsync();

                    // When the point has no profile, the Kid's non-deleted default profile is
                    // used. If there is none, the row is still written with Profilid 0.
                    if (pointProfileId == default(int))
                    {
                        if (await _ralreRoRepository.DiscussionProfiles
                        .AnyAsync(profile => profile.Usuniety == false &&
                                             profile.Domyslny == true &&
                                             profile.Kid == kid))
                        {
                            pointProfileId = await _ralreRoRepository
                            .DiscussionProfiles.Where(x => x.Usuniety == false && x.Domyslny == true && x.Kid == kid)
                            .Select(x => x.Id)
                            .FirstOrDefaultAsync();
                        }
                    }

                    // Earlier active rows for the session are not removed here, so several points
                    // can be active at once until SetEndPointPoint clears them.
                    var profileActivePoint = new AktywnePunkty
                    { Czas = DateTime.Now, Kid = kid, Sid = sessionId, Pid = pointId, Profilid = pointProfileId };

                    _logger.LogTrace($"Dla punktu (PointId = {pointId}, SessionId = {sessionId} opracowany profil dyskusji id (ProfileId = {pointProfileId}");

                    await _ralreRoRepository.AktywnePunkties.AddAsync(profileActivePoint);
                }
                transaction.Complete();
                return true;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SetActivePoint));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Ends every active point of the session for this kid: each matching point gets Done = 1
        /// and a fresh Czas, and its Id goes into the returned list. All AktywnePunkty rows for the
        /// session are then deleted. With no active rows the result is an empty list.
        /// </summary>
        public async Task<List<int>> SetEndPointPoint(int sessionId, int pointId, int kid)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                List<int> result = new List<int>();
                var items = await _ralreRoRepository.AktywnePunkties.Where(x => x.Kid == kid && x.Sid == sessionId).ToListAsync();
                if (items.Any())
                {
                    //Update points
                    foreach (var item in items)
                    {
                        // A point with Pid 1, or one no longer in this session, is neither marked
                        // done nor returned, yet its active row is still deleted below.
                        var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Sid == sessionId &&
                                                            point.Id == item.Pid &&
                                                            point.Pid != 1);
                        if (point != null)
                        {
                            point.Done = 1;
                            point.Czas = DateTime.Now;
                            await _ralreRoRepository.Punkties.UpdateAsync(point);
                            result.Add(point.Id);
                        }
                    }
                    // Deletion happens once, after the loop, and covers every loaded row whatever
                    // happened to its point.
                    await _ralreRoRepository.AktywnePunkties.DeleteRangeAsync(items);
                }
                transaction.Complete();
                return result;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SetEndPointPoint));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Soft removal: the group rows stay and only Aktywny is cleared, which UpdateSession
        /// relies on before inserting the new set.
        /// </summary>
        private async Task UnassingAllSessionGroups(int sessionId)
        {
            var groupsForUpdate = await _ralreRoRepository.SesjeGrupies.Where(session =>
                                                            session.Sid == sessionId &&
                                                            session.Aktywny == true).ToListAsync();
            foreach (var group in groupsForUpdate)
            {
                group.Aktywny = false;
            }
            await _ralreRoRepository.SesjeGrupies.UpdateRangeAsync(groupsForUpdate);
        }

        /// <summary>
        /// Inserts one active SesjeGrupy row per id for the session, stamped with the current time
        /// and the user's Lid as Uid. Null or empty input writes nothing.
        /// </summary>
        private async Task AssingSessionGroups(int sessionId, IEnumerable<int> groupsId, UserDTO currentUser)
        {
            if (groupsId == null) return;
            if (!groupsId.Any()) return;

            // The Select is lazy and runs when AddRangeAsync enumerates it. A repeated id in
            // groupsId produces a duplicate row.
            var sessionGroups = groupsId.Select(group => new SesjeGrupy
            {
                Aktywny = true,
                Czas = DateTime.Now,
                Sid = sessionId,
                Uid = currentUser.Lid,
                Lid = group
            });

            await _ralreRoRepository.SesjeGrupies.AddRangeAsync(sessionGroups);
        }

        /// <summary>
        /// Returns the stored name when set. Otherwise it returns the first group's
        /// session_default_name, which may itself be null, or an empty string when there are no
        /// groups.
        /// </summary>
        private async Task<string> GetSessionName(string sessionName, UserDTO currentUser, List<GroupItemDTO> groups)
        {
            if (!string.IsNullOrEmpty(sessionName))
                return sessionName;

            if (groups.Count == 0)
                return string.Empty;

            return groups.Select(x => x.session_default_name).FirstOrDefault();
        }

        /// <summary>
        /// Turns Godzina into an offset from midnight. "10:30" gives 10:30:00, while null, "", ":"
        /// or unparseable text give zero. TryParse uses the current culture and reads a bare
        /// integer as days, so "9" gives nine days.
        /// </summary>
        private TimeSpan GetMeetingTime(string hour)
        {
            TimeSpan result = new TimeSpan();
            // Convert session.Godzina string to use in session.Czas as TimeSpan
            if (hour != null && hour.Length > 0 && hour != ":")
            {
                TimeSpan time = new TimeSpan();
                if (TimeSpan.TryParse(hour, out time))
                    result = time;
            }
            return result;
        }

        /// <summary>
        /// Same parsing rules as GetMeetingTime, in static form, used by the inline mapping in the
        /// parameterless GetAllSessions.
        /// </summary>
        private static TimeSpan GetMeetingTimeStatic(string hour)
        {
            TimeSpan result = new TimeSpan();
            // Convert session.Godzina string to use in session.Czas as TimeSpan
            if (hour != null && hour.Length > 0 && hour != ":")
            {
                TimeSpan time = new TimeSpan();
                if (TimeSpan.TryParse(hour, out time))
                    result = time;
            }
            return result;
        }

        #region Session template

        /// <summary>
        /// A template is a Sesje row with Szablon true, Numer 0 and Czas set to now. Its name is
        /// kept in Sygnatura, and Uid takes the user's Id, not Lid. No scope is opened here, so
        /// when SaveSessionAsTemplate calls it, the insert joins that caller's ambient transaction.
        /// </summary>
        public async Task<int> AddSessionTemplate(TemplateDTO template, UserDTO currentUser)
        {
            try
            {
                var session = new Sesje
                {
                    Numer = 0,
                    Czas = DateTime.Now,
                    Aktywny = true,
                    Publiczna = template.IsPublic,
                    Sygnatura = template.Name,
                    Uid = currentUser.Id,
                    Kid = currentUser.Kid,
                    Szablon = true
                };

                session = await _ralreRoRepository.Sesjes.AddAsync(session);
                return session.Id;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(AddSessionTemplate));
                throw;
            }
        }

        /// <summary>
        /// Only the public flag and the name (Sygnatura) of a template of the caller's Kid can
        /// change. The returned DTO is read back from the entity that UpdateAsync returns.
        /// </summary>
        public async Task<TemplateDTO> UpdateSessionTemplate(int templateId, TemplateDTO template, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Id == templateId &&
                        session.Szablon == true &&
                        session.Kid == currentUser.Kid))
                {
                    throw new NotFoundException("Cannot find template");
                }

                var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Id == templateId &&
                        session.Szablon == true &&
                        session.Kid == currentUser.Kid);

                session.Publiczna = template.IsPublic;
                session.Sygnatura = template.Name;

                session = await _ralreRoRepository.Sesjes.UpdateAsync(session);

                // Complete comes before the DTO is built because the DTO needs no further database
                // access.
                transaction.Complete();

                var result = new TemplateDTO
                {
                    Name = session.Sygnatura ?? string.Empty,
                    IsPublic = session.Publiczna.GetValueOrDefault()
                };
                return result;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(UpdateSessionTemplate));
                throw;
            }
        }

        /// <summary>
        /// Creates a template from an open, non-template session: a new template row named after
        /// the session, then a copy of each top-level agenda item with its subpoints. Everything
        /// runs in one scope, so a failed copy also removes the new template.
        /// </summary>
        public async Task<int> SaveSessionAsTemplate(int sessionId, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Id == sessionId &&
                        session.Szablon == false &&
                        session.Kid == currentUser.Kid &&
                        session.Zakonczone == false))
                {
                    throw new NotFoundException("Cannot find session");
                }

                // GetSessionByIdWithAgenda also requires Aktywny, so an inactive session passes
                // the check above and then fails here with NotFoundException.
                var sessionData = await GetSessionByIdWithAgenda(sessionId, currentUser);

                // The signature is preferred over the resolved name. With an empty signature and a
                // name "X", the template is named "Szablon: X".
                string sessionName = sessionData.signature;

                if (string.IsNullOrEmpty(sessionName))
                    sessionName = sessionData.name;

                var template = new TemplateDTO()
                {
                    IsPublic = sessionData.is_public.GetValueOrDefault(),
                    Name = $"Szablon: {sessionName}"
                };

                var templateId = await AddSessionTemplate(template, currentUser);

                // Only subpoints travel with the points. Attachments, links, notes, statements and
                // votings stay behind.
                var copyOptions = new CopyAgentItemBetweenSessionOptionsDTO
                {
                    WithAttachemnts = false,
                    WithLinks = false,
                    WithNotes = false,
                    WithStatements = false,
                    WithSubpoints = true,
                    WithVotings = false
                };

                foreach (var point in sessionData.AgendaItems)
                {
                    var copyParams = new CopyAgentItemBetweenSessionDTO
                    {
                        destinationSessions = new[] { templateId },
                        Options = copyOptions,
                        PointId = point.id
                    };
                    // Each agenda item is copied with the template as its only destination, and
                    // the first argument is passed empty.
                    await _agenda.CopyAgentaItemBetweenSession(string.Empty, copyParams, currentUser);
                }
                transaction.Complete();
                return templateId;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SaveSessionAsTemplate));
                throw;
            }
        }

        /// <summary>
        /// Creates a session from the form, then copies each agenda item of the template, with
        /// subpoints only, into it. All of this happens in one scope, so a failed copy also removes
        /// the new session.
        /// </summary>
        public async Task<int> AddSessionBasendOnTemplate(int templateId, SessionFormDTO request, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Id == templateId &&
                        session.Szablon == true &&
                        session.Kid == currentUser.Kid))
                {
                    throw new NotFoundException("Cannot find template");
                }

                // The session must exist before copying because its Id is the copy destination.
                // The template must be active for GetSessionByIdWithAgenda to find it.
                var sessionId = await AddSession(request, currentUser);
                var sessionTemplate = await GetSessionByIdWithAgenda(templateId, currentUser);

                var copyOptions = new CopyAgentItemBetweenSessionOptionsDTO
                {
                    WithAttachemnts = false,
                    WithLinks = false,
                    WithNotes = false,
                    WithStatements = false,
                    WithSubpoints = true,
                    WithVotings = false
                };

                foreach (var point in sessionTemplate.AgendaItems)
                {
                    var copyParams = new CopyAgentItemBetweenSessionDTO
                    {
                        destinationSessions = new[] { sessionId },
                        Options = copyOptions,
                        PointId = point.id
                    };
                    await _agenda.CopyAgentaItemBetweenSession(string.Empty, copyParams, currentUser);
                }

                transaction.Complete();
                return sessionId;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(AddSessionBasendOnTemplate));
                throw;
            }
        }

        /// <summary>
        /// Filters the Kid's active, non-template sessions by date, group and free text. It returns
        /// one page of DTOs together with paging data, or an empty response when the Kid has no
        /// such session.
        /// </summary>
        public async Task<PaginatedDataResponseDTO<SessionDTO>> SearchSessions(SearchSessionDTO criteria, UserDTO currentUser)
        {
            try
            {

                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Kid == currentUser.Kid &&
                        session.Szablon == false &&
                        session.Aktywny == true
                ))
                {
                    return new PaginatedDataResponseDTO<SessionDTO>();
                }

                // Each item pairs a session with one of its group rows, so a session with three
                // groups appears three times until the DistinctBy below.
                IQueryable<SessionWithGroup> query = _ralreRoRepository.Sesjes.GetSessionWithGroups(currentUser.Kid.Value);

                if (criteria.DateFrom.HasValue)
                {
                    // Both date bounds are strict, so a session whose Czas equals DateFrom or
                    // DateTo exactly is left out.
                    query = query.Where(item => item.Session.Czas > criteria.DateFrom);
                }

                if (criteria.DateTo.HasValue)
                {
                    query = query.Where(item => item.Session.Czas < criteria.DateTo);
                }

                if (criteria.Group.Any())
                {
                    query = query.Where(item => criteria.Group.Contains(item.SessionGroup.Lid.Value));
                }

                // Date and group filters run in the database. Text matching below runs in memory
                // on the materialized pairs.
                var result = await query.ToListAsync();

                if (criteria.SearchText != null)
                {
                    // Split() with no arguments splits on whitespace and keeps empty entries, and
                    // every string contains the empty string. Input with doubled or leading spaces
                    // therefore matches any session that has a non-empty name, number or
                    // signature. Otherwise a session matches when any word appears in NazwaPos,
                    // Numer or Sygnatura; for example, "budget 12" also matches number 112.
                    var words = criteria.SearchText.Split().Select(item => item.ToLowerInvariant().Trim()).ToList();

                    result = result.Where(item =>
                        ((!string.IsNullOrEmpty(item.Session.NazwaPos) && words.Any(x => item.Session.NazwaPos.ToLowerInvariant().Contains(x))) ||
                        (item.Session.Numer != null && words.Any(x => item.Session.Numer.ToString().ToLowerInvariant().Contains(x))) ||
                        (!string.IsNullOrEmpty(item.Session.Sygnatura) && words.Any(x => item.Session.Sygnatura.ToLowerInvariant().Contains(x)))))
                    .ToList();
                }

                var paginatedResponse = new PaginatedDataResponseDTO<SessionDTO>();

                // DistinctBy keeps the first pair per session, and the list is then ordered newest
                // first by Czas.
                result = result
                    .DistinctBy(item => item.Session.Id)
                    .OrderByDescending(item => item.Session.Czas)
                    .ToList();

                // We should remove sessions without groups

                paginatedResponse.Paginated.TotalItems = result.Count;

                // TotalItems has already been set from the full, de-duplicated match list. The
                // Paginate extension then cuts the page using Page and ItemsPerPage.
                result = result
                    .Paginate(criteria.Page, criteria.ItemsPerPage)
                    .ToList();

                var response = new List<SessionDTO>();

                foreach (var session in result)
                {
                    // Mapping runs only for the current page and loads groups as the caller sees
                    // them.
                    response.Add(await GetSessionResponseItem(session.Session, currentUser));
                }

                paginatedResponse.Paginated.ItemsPerPage = criteria.ItemsPerPage;
                paginatedResponse.Paginated.CurrentPage = criteria.Page;

                // Sessions for which the caller gets no groups are dropped after paging. A page
                // can then hold fewer than ItemsPerPage items while TotalItems still counts them.
                paginatedResponse.Items = response
                    .Where(x => x.Groups.Any())
                    .ToList();
                return paginatedResponse;

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SearchSessions));
                throw;
            }
        }

        /// <summary>
        /// Copies an open, non-template session: its row and group rows, then every top-level point
        /// through the agenda service, then the optional data chosen in request.Options. It returns
        /// the new session's Id, and everything runs in one scope.
        /// </summary>
        public async Task<int> DuplicateSession(int sessionId, string basePath, DuplicateSessionDTO request, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                        session.Id == sessionId &&
                        session.Szablon == false &&
                        session.Kid == currentUser.Kid &&
                        session.Zakonczone == false))
                {
                    throw new NotFoundException("Cannot find session");
                }

                // _measure times three stages in turn (session, points, related data), and each
                // result is written to the debug log.
                _measure.Start();
                // Copy session
                var sessionWithGroups = await _ralreRoRepository.Sesjes
                    .GetSessionWithGroups(currentUser.Kid.Value).Where(pair => pair.Session.Id == sessionId)
                    .ToListAsync();

                // Every pair carries the same session, so DistinctBy leaves exactly one. Single
                // throws if the query yields no pair for the session.
                Sesje session = sessionWithGroups.Select(pair => pair.Session).DistinctBy(session => session.Id).Single();

                List<SesjeGrupy> sessionGroups = sessionWithGroups.Select(pair => pair.SessionGroup).DistinctBy(group => group.Id).ToList();

                // The loaded source entity is turned into the copy. The name gets the "Kopia: "
                // prefix (a null name gives just the prefix), Czas becomes now, Id is reset so the
                // insert gets a new key, and the copy is not public. Other fields, such as Numer
                // and Sygnatura, carry over.
                session.NazwaPos = $"Kopia: {session.NazwaPos}";
                session.Czas = DateTime.Now;
                session.Id = default(int);
                session.Publiczna = false;

                // A fresh 15-character code from GenerateCodeWithDash, because Kod is how the
                // public lookups find a session.
                session.Kod = StringExtenstions.GenerateCodeWithDash(15);

                Sesje newSession = await _ralreRoRepository.Sesjes.AddAsync(session);

                // Group rows get a reset Id and the new session's Id as Sid, so they are inserted
                // as new rows instead of moving the source's rows.
                sessionGroups.ForEach(x =>
                {
                    x.Id = default(int);
                    x.Sid = newSession.Id;
                });

                await _ralreRoRepository.SesjeGrupies.AddRangeAsync(sessionGroups);
                _measure.Stop();
                _logger.LogDebug("Skopiowano sesję wraz z grupami w " + _measure);

                // Get session point questions
                var allPoints = await _ralreRoRepository.Punkties
                    .Where(point => point.Sid == sessionId)
                    .ToListAsync();
                // Top-level points have Pid 0. The full point list is still passed to each copy
                // call so the agenda service can find subpoints.
                var pointsQuestionsTohandled = allPoints.Where(point => point.Pid == 0).Select(point => point.Id).ToList();

                // Iterate on point questions

                _measure.Start();

                var copiedAgendaItems = new List<AgendaCopiedItemDTO>();

                // Point-level options come from the request and control which parts travel with
                // each point.
                var pointsOption = new CopyAgentItemBetweenSessionPointOptionsDTO
                {
                    WithSubpoints = request.Options.WithSubpoints,
                    WithApplicant = request.Options.WithApplicant,
                    WithOpinion = request.Options.WithOpinion,
                    WithReporter = request.Options.WithReporter,
                    WithResponsible = request.Options.WithResponsible
                };

                foreach (var point in pointsQuestionsTohandled)
                {
                    // Each call returns the items it created. The combined list later links source
                    // points to their copies for the optional data copies.
                    var result = await _agenda.InternalCopyAgentaItemBetweenSession(newSession.Id, allPoints, pointsOption, point, currentUser);
                    copiedAgendaItems.AddRange(result);
                }
                _measure.Stop();
                _logger.LogDebug("Skopiowano punkty w " + _measure);

                // Copy all connected things
                _measure.Start();
                // Each optional copy runs only when its flag is set, and only after all points
                // exist. Every copy receives the source session Id and the collected item list.
                if (request.Options.WithResponsible) await _agenda.CopyResponsible(copiedAgendaItems, sessionId, currentUser);
                if (request.Options.WithOpinion) await _agenda.CopyOpinion(copiedAgendaItems, sessionId, currentUser);
                if (request.Options.WithVotings) await _voting.CopyVotings(copiedAgendaItems, sessionId, currentUser, CopyElementType.DuplicateSession);
                if (request.Options.WithNotes) await _notes.CopyNotes(copiedAgendaItems, sessionId, currentUser);
                if (request.Options.WithAttachemnts) await _repository.CopyAttachments(basePath, copiedAgendaItems, sessionId, currentUser);
                if (request.Options.WithStatements) await _statement.CopyStatements(copiedAgendaItems, sessionId, currentUser);
                _measure.Stop();
                _logger.LogDebug("Skopiowano głosownaia, notatki, załączniki, wypowiedzi w " + _measure);

                transaction.Complete();
                return newSession.Id;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(DuplicateSession));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Posts a form with id, uid, ukod and typ "1" to the Bip:VotingReportUrl setting, or to
        /// the fallback address when the setting is missing. The response body is returned whatever
        /// the status code. Any exception is logged and becomes an empty string, which
        /// ExportSessionVotingsToBip treats as failure.
        /// </summary>
        private async Task<string> BIPHtmlSessionBodyFormEndpoint(int sessionId, int uid, string ukod)
        {
            try
            {
                HttpClient client = new HttpClient();
                var values = new Dictionary<string, string>
        {
           { "id", sessionId.ToString() },
           { "uid", uid.ToString() },
           { "ukod", ukod },
           { "typ", "1" }
        };

                var content = new FormUrlEncodedContent(values);
                // Bip:VotingReportUrl points the report at another server (the stand-in in stubs/bip).
                var response = await client.PostAsync(_configuration["Bip:VotingReportUrl"] ?? "https://ssl.example/v13/raport_glosowanie_madkom.asp", content);
                var responseString = await response.Content.ReadAsStringAsync();
                client.Dispose();
                return responseString;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(BIPHtmlSessionBodyFormEndpoint));
                return String.Empty;
            }
        }

        /// <summary>
        /// Posts the article fields as a form to bip_api_url and deserializes the JSON reply. A
        /// non-200 status or any exception returns the default-constructed DTO instead, and a JSON
        /// body of "null" gives null. The caller rejects all of these by checking ArticleId and
        /// MenuId.
        /// </summary>
        private async Task<ResponseBipPublishArticleDTO> publishArticleInBip(int id, int menuElementId, string title, string token, int userArticleId, long wsId, string wsPass, string wsUrl, string agenda, string bip_api_url)
        {
            var response = new ResponseBipPublishArticleDTO();
            try
            {
                HttpClient client = new HttpClient();
                var values = new Dictionary<string, string>
        {
           { "id", id.ToString() },
           { "menuElementId", menuElementId.ToString() },
           { "title", title },
           { "token", token },
           { "userArticleId", userArticleId.ToString() },
           { "wsId", wsId.ToString() },
           { "wsPass", wsPass },
           { "wsUrl", wsUrl },
           { "agenda", agenda},
         };


                var content = new FormUrlEncodedContent(values);
                var response_content = await client.PostAsync(bip_api_url, content);

                if (response_content.StatusCode != HttpStatusCode.OK)
                {
                    return response;
                }

                var responseString = await response_content.Content.ReadAsStringAsync();
                client.Dispose();

                response = JsonConvert.DeserializeObject<ResponseBipPublishArticleDTO>(responseString);

                return response;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(publishArticleInBip));
                return response;
            }
        }

        /// <summary>
        /// Publishes the session's voting report to BIP as an article and records the article Id
        /// the first time. Every failure, including NotFoundException, is logged and turned into
        /// false, so this method never throws to its caller.
        /// </summary>
        public async Task<bool> ExportSessionVotingsToBip(int sessionId, UserDTO currentUser, string token, string url)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                    session.Id == sessionId &&
                    session.Szablon == false &&
                    session.Kid == currentUser.Kid &&
                    session.Zakonczone == false))
                {
                    throw new NotFoundException("Cannot find session");
                }

                // A BIP credentials row for the user's Rid is required. It supplies the user id
                // and web-service settings sent with the article.
                if (!await _ralreRoRepository.MadkomBip.AnyAsync(x => x.Rid == currentUser.Rid))
                {
                    throw new NotFoundException("Cannot find madkom");
                }

                var groups = await _ralreRoRepository.LudzieTypies.BySessionId(sessionId, currentUser.Lid.Value);
                var groups_ids = groups.Select(x => x.Id).ToList();

                if (groups_ids == null || groups_ids.Count == 0)
                {
                    throw new NotFoundException("Cannot find session groups");
                }

                // BiploDzialy rows are matched to the session's groups through Eid and ordered by
                // Eid. The first one supplies the menu element Bid and the group whose meeting
                // name starts the title.
                var biplo_dzialy = await _ralreRoRepository.BiploDzialy.Where(x => groups_ids.Contains(x.Eid.Value)).OrderBy(x => x.Eid).ToListAsync();

                if (biplo_dzialy == null || biplo_dzialy.Count == 0)
                {
                    throw new NotFoundException("Cannot find session groups");
                }

                // The user's Kod is sent with the report request, and may be null if no user row
                // matches.
                var user_kod = await _ralreRoRepository.Uzytkownicies.Where(x => x.Kid == currentUser.Kid && x.Id == currentUser.Id && x.Lid == currentUser.Lid).Select(x => x.Kod).FirstOrDefaultAsync();
                var htmlBody = await BIPHtmlSessionBodyFormEndpoint(sessionId, currentUser.Lid.Value, user_kod);

                if (string.IsNullOrEmpty(htmlBody))
                {
                    throw new NotFoundException("Cannot generate html body for public in bip");
                }

                var madkom_priv = await _ralreRoRepository.MadkomBip.Where(x => x.Rid == currentUser.Rid).FirstOrDefaultAsync();
                var article = await _ralreRoRepository.BiploArtykuly.Where(x => x.Sid == sessionId).FirstOrDefaultAsync();
                var session = await _ralreRoRepository.Sesjes.Where(session => session.Id == sessionId && session.Szablon == false && session.Kid == currentUser.Kid).FirstOrDefaultAsync();

                // articleId stays 0 when no article has been stored for the session. Otherwise the
                // stored Aid is sent, so republishing refers to the earlier article.
                int articleId = 0;

                if (article != null)
                {
                    if (article.Aid.HasValue)
                        articleId = article.Aid.Value;
                }

                string title = string.Empty;
                var dto = groups.Where(x => x.Id == biplo_dzialy[0].Eid.Value).FirstOrDefault();

                // Example: meeting name "Sesja", numbering on, Numer 12 and Godzina "10:00" give
                // "Sesja nr 12 dnia dd/MM/yyyy, godz. 10:00", with the actual date in place of the
                // pattern.
                title = dto.NazwaPosiedzenia;
                if (dto.NumeracjaPosiedzen)
                {
                    if (session.Numer.HasValue)
                        title = title + " nr " + session.Numer.ToString();
                }

                // In a custom format, "/" is replaced by the current culture's date separator.
                title = title + " dnia " + session.Czas.Value.ToString("dd/MM/yyyy");
                if (!string.IsNullOrEmpty(session.Godzina))
                {
                    title = title + ", godz. " + session.Godzina;
                }

                // The HTTP posts are not enlisted in the transaction. An article published
                // remotely stays published even if the scope is rolled back afterwards.
                var response = await publishArticleInBip(
                     articleId,
                    biplo_dzialy[0].Bid.Value,
                    title,
                    token,
                    madkom_priv.UserId.Value,
                    Convert.ToInt64(madkom_priv.WsId),
                    madkom_priv.WsPass,
                    madkom_priv.WsUrl,
                    htmlBody,
                    url
                    );

                if (response == null || !response.ArticleId.HasValue || !response.MenuId.HasValue)
                {
                    throw new NotFoundException("Błąd podczas publikacji artykułu w BIP");
                }

                // A link row is written only when none existed. An existing row keeps its Aid
                // whatever the response returns.
                if (article == null)
                {
                    var new_article = new BiploArtykuly
                    {
                        Aid = response.ArticleId,
                        Sid = sessionId
                    };
                    await _ralreRoRepository.BiploArtykuly.AddAsync(new_article);
                }

                transaction.Complete();
                return true;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(ExportSessionVotingsToBip));
                transaction.Dispose();
                return false;
            }
        }


        /// <summary>
        /// Sets Zakonczone on an open, non-template session. From then on UpdateSession,
        /// SaveSessionAsTemplate, DuplicateSession and ExportSessionVotingsToBip all reject it, and
        /// locking it again raises NotFoundException.
        /// </summary>
        public async Task LockSession(int sessionId, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                    session.Id == sessionId &&
                    session.Szablon == false &&
                    session.Kid == currentUser.Kid &&
                    session.Zakonczone == false))
                {
                    throw new NotFoundException("Cannot find session");
                }

                var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Id == sessionId &&
                        session.Szablon == false &&
                        session.Kid == currentUser.Kid &&
                        session.Zakonczone == false);

                session.Zakonczone = true;
                session = await _ralreRoRepository.Sesjes.UpdateAsync(session);
                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(LockSession));
                transaction.Dispose();
                throw;
            }
        }


        /// <summary>
        /// Clears Zakonczone on a locked, non-template session. Unlocking an open session raises
        /// NotFoundException.
        /// </summary>
        public async Task UnlockSession(int sessionId, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session =>
                    session.Id == sessionId &&
                    session.Szablon == false &&
                    session.Kid == currentUser.Kid &&
                    session.Zakonczone == true))
                {
                    throw new NotFoundException("Cannot find session");
                }

                var session = await _ralreRoRepository.Sesjes.SingleAsync(session =>
                        session.Id == sessionId &&
                        session.Szablon == false &&
                        session.Kid == currentUser.Kid &&
                        session.Zakonczone == true);

                session.Zakonczone = false;
                session = await _ralreRoRepository.Sesjes.UpdateAsync(session);

                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(UnlockSession));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Keeps a single break row per session and kid: existing rows are deleted and a new one is
        /// inserted starting now. Duration is stored as given, without checks or unit conversion.
        /// </summary>
        public async Task SetSessionBrake(int sessionId, int kid, int duration)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                var oldBrakes = await _ralreRoRepository.SesjePrzerwy.Where(x => x.Sid == sessionId && x.Kid == kid).ToListAsync();
                if (oldBrakes.Count > 0)
                    await _ralreRoRepository.SesjePrzerwy.DeleteRangeAsync(oldBrakes);

                var brake = new SesjePrzerwy
                {
                    Duration = duration,
                    Sid = sessionId,
                    Kid = kid,
                    Start = DateTime.Now
                };

                await _ralreRoRepository.SesjePrzerwy.AddAsync(brake);

                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(SetSessionBrake));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Removes every break row of the session for this kid. Having none is not an error.
        /// </summary>
        public async Task DeleteSessionBrake(int sessionId, int kid)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                var breaks = await _ralreRoRepository.SesjePrzerwy.Where(x => x.Sid == sessionId && x.Kid == kid).ToListAsync();
                if (breaks.Count > 0)
                    await _ralreRoRepository.SesjePrzerwy.DeleteRangeAsync(breaks);

                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(DeleteSessionBrake));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Matches by Sid alone, whatever the Kid, and returns the first row or null when there is
        /// no break. State is always Active because only existing rows are reported. The .Value
        /// reads fail when a column is null.
        /// </summary>
        public async Task<CurrentSessionBreakStateDTO> GetSessionBrakeBySessionForPublic(int sessionId)
        {
            try
            {
                var dto = await _ralreRoRepository.SesjePrzerwy.Where(x => x.Sid == sessionId).Select(x => new CurrentSessionBreakStateDTO()
                {
                    SessionId = x.Sid.Value,
                    StartTime = x.Start.Value,
                    CouncilId = x.Kid.Value,
                    Duration = x.Duration.Value,
                    State = SessionBreakState.Active
                }).FirstOrDefaultAsync();
                return dto;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetSessionBrakeBySessionForPublic));
                throw;
            }
        }

        #endregion

        /// <summary>
        /// Runs the stored procedure pobierz_numer_posiedzenia with sid and type and returns the id
        /// of its single row. Single throws unless exactly one row comes back, and the meaning of
        /// type is defined by the procedure.
        /// </summary>
        public async Task<int> GetNextPreviousSessionId(int sid, int type)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                var result = await _ralreRoRepository
                    .PobierzNumerPosiedzenia.ExecuteStoredProcedure("pobierz_numer_posiedzenia", sid, type)
                    .AsNoTracking()
                    .ToListAsync();

                var dto = result.Single();
                transaction.Complete();
                return dto.id;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetNextPreviousSessionId));
                transaction.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Requires an active SesjeNagrania row for the session. It then returns the Kod of the
        /// matching active, non-template session of the caller's Kid, or null when that session
        /// does not match.
        /// </summary>
        public async Task<string> GetCodeToRecordedSession(int sessionId, UserDTO currentUser)
        {
            try
            {
                if (!await _ralreRoRepository.SesjeNagrania.AnyAsync(x => x.Sid == sessionId && x.Aktywny == true))
                {
                    throw new NotFoundException("Cannot find session");
                }

                return await _ralreRoRepository.Sesjes
                    .Where(x => x.Id == sessionId & x.Aktywny == true & x.Szablon == false & x.Kid == currentUser.Kid)
                    .Select(x => x.Kod)
                    .FirstOrDefaultAsync();

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetCodeToRecordedSession));
                throw;
            }
        }

        /// <summary>
        /// Keeps one AktywneSesje row per Kid and Rid: every earlier row for that pair is deleted,
        /// whatever its session, and a new one is inserted for this session. The session's Aktywny
        /// flag is not checked here.
        /// </summary>
        public async Task ActivateSession(int sessionId, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Szablon == false && session.Kid == currentUser.Kid))
                    throw new NotFoundException(nameof(_ralreRoRepository.Sesjes));

                var oldInteractive = await _ralreRoRepository.AktywneSesje.Where(item => item.CadenceId == currentUser.Kid && item.CouncilId == currentUser.Rid).ToListAsync();
                if (oldInteractive.Count > 0)
                    await _ralreRoRepository.AktywneSesje.DeleteRangeAsync(oldInteractive);

                var interactive = new AktywneSesje
                {
                    SessionId = sessionId,
                    CadenceId = currentUser.Kid,
                    CouncilId = currentUser.Rid,
                    Timestamp = DateTime.Now
                };

                await _ralreRoRepository.AktywneSesje.AddAsync(interactive);

                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(ActivateSession)}({nameof(sessionId)}={sessionId}, {nameof(currentUser)}={currentUser}");
                throw;
            }
        }

        /// <summary>
        /// Deletes only the markers for this session, so a marker for another session of the same
        /// Kid and Rid is left in place.
        /// </summary>
        public async Task DeActivateSession(int sessionId, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Szablon == false && session.Kid == currentUser.Kid))
                    throw new NotFoundException(nameof(_ralreRoRepository.Sesjes));

                var oldInteractive = await _ralreRoRepository.AktywneSesje.Where(item => item.CadenceId == currentUser.Kid && item.CouncilId == currentUser.Rid && item.SessionId == sessionId).ToListAsync();
                if (oldInteractive.Count > 0)
                    await _ralreRoRepository.AktywneSesje.DeleteRangeAsync(oldInteractive);

                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(DeActivateSession)}({nameof(sessionId)}={sessionId}, {nameof(currentUser)}={currentUser}");
                throw;
            }
        }

        /// <summary>
        /// True only when a marker exists for the session, Kid and Rid and the linked session is
        /// loaded, active and not a template.
        /// </summary>
        public async Task<bool> IsSessionIsInInteractive(int sessionId, UserDTO currentUser)
        {
            try
            {
                _logger.LogTrace($"{nameof(IsSessionIsInInteractive)}({nameof(sessionId)}={sessionId}, {nameof(currentUser)}={currentUser}");
                return await _ralreRoRepository.AktywneSesje
                    .Include(db => db.Session)
                    .Where(interactive => interactive.SessionId == sessionId && interactive.CadenceId == currentUser.Kid && interactive.CouncilId == currentUser.Rid)
                    .Where(interactive => interactive.Session != null && interactive.Session.Aktywny == true && interactive.Session.Szablon == false)
                    .AnyAsync();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(IsSessionIsInInteractive)}({nameof(sessionId)}={sessionId}, {nameof(currentUser)}={currentUser}");
                throw;
            }
        }

        /// <summary>
        /// Returns the first recording link row of an active, non-template session of the caller's
        /// Kid, with null links turned into empty strings, or SessionAudioLinkDTO.Empty() when
        /// there is none.
        /// </summary>
        public async Task<SessionAudioLinkDTO> GetSessionAudioLink(int sessionId, UserDTO currentUser)
        {
            try
            {
                var data = await _ralreRoRepository.Sesjes
                    .Include(item => item.SesjeNagraniaLinkis)
                    .Where(item => item.Id == sessionId && item.Aktywny == true && item.Szablon == false && item.Kid == currentUser.Kid)
                    .SelectMany(item => item.SesjeNagraniaLinkis)
                    .Select(item => new SessionAudioLinkDTO()
                    {
                        AudioLink = item.Audio ?? string.Empty,
                        VideoLink = item.Video ?? string.Empty
                    })
                    .FirstOrDefaultAsync();

                return data ?? SessionAudioLinkDTO.Empty();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(GetSessionAudioLink)}({nameof(sessionId)}={sessionId})");
                throw;
            }
        }

        /// <summary>
        /// Upsert: when the query finds no link row, a new one is inserted for sessionId; otherwise
        /// the first row found is overwritten with both links.
        /// </summary>
        public async Task SetSessionAudioLink(int sessionId, SessionAudioLinkDTO data, UserDTO currentUser)
        {
            using var transaction = new System.Transactions.TransactionScope(System.Transactions.TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                var entity = await _ralreRoRepository.Sesjes
                    .Include(item => item.SesjeNagraniaLinkis)
                    .Where(item => item.Id == sessionId && item.Aktywny == true && item.Szablon == false && item.Kid == currentUser.Kid)
                    .SelectMany(item => item.SesjeNagraniaLinkis)
                    .FirstOrDefaultAsync();

                if (entity == null)
                {
                    await _ralreRoRepository.SesjeNagraniaLinks.AddAsync(new SesjeNagraniaLinki()
                    {
                        Audio = data.AudioLink,
                        Sid = sessionId,
                        Video = data.VideoLink
                    });
                }
                else
                {
                    entity.Audio = data.AudioLink;
                    entity.Video = data.VideoLink;
                    await _ralreRoRepository.SesjeNagraniaLinks.UpdateAsync(entity);
                }

                transaction.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"{nameof(SetSessionAudioLink)}({nameof(sessionId)}={sessionId}, {nameof(data)}={data}");
                throw;
            }
        }
    }
}
