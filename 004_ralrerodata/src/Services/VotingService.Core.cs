/*
 * Reads, soft-deletes and rebuilds the data of votings attached to session points, through the
 * repository inherited from BaseService plus the logger and session-common service held in fields.
 * Reads that take a user go through GetSessionVoting, which checks that the session belongs to the
 * user's Kid and the point to that session before it returns the voting. GetVotingData then maps
 * that voting with AddNew. Group rows and answer rows are replaced by deleting a voting's current
 * rows and inserting new ones, with answers built from the lines of a text by SplitLines. Deleting
 * a voting only changes its status and moves the session's edit time, inside a transaction scope.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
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
    /// Fields, constructor and the members of IVotingService that the other parts of this class
    /// call or leave out.
    /// </summary>
    public sealed partial class VotingService : BaseService, IVotingService
    {
        private readonly ILogger<VotingService> _logger;
        /// <summary>
        /// Used to move the session's edit time after a point's votings change.
        /// </summary>
        private readonly ISessionCommonService _sessionCommon;

        // Ukryte odpowiedzi, które liczą procedury zapisu wyników (zob. ParseStringAnswerToEnumResults).
        private const string LackVoteAnswer = "BRAK GŁOSU";
        private const string AbsentAnswer = "NIEOBECNI";

        public VotingService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<VotingService> logger,
            ISessionCommonService sessionCommon) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _sessionCommon = sessionCommon;
        }

        public async Task<IEnumerable<VotingModesDTO>> GetVotignModesAsync()
        {
            return (await GetVotingsAllModes()).ToList();
        }

        public async Task<addVotingDTO> GetVotingData(UserDTO currentUser, int votingId, int pointId, int sessionId)
        {
            // GetSessionVoting throws NotFoundException on any failed check, so the mapping runs
            // only for a voting of the user's own session; asNew false keeps the voting's id in
            // the DTO.
            var voting = await GetSessionVoting(currentUser, votingId, pointId, sessionId);
            return await ToAddVotingDTO(currentUser, voting, pointId, sessionId, false);
        }

        public async Task<VotingMetadataDTO> GetVotingMetadata(UserDTO currentUser, int votingId, int pointId, int sessionId)
        {
            var voting = await GetSessionVoting(currentUser, votingId, pointId, sessionId);

            // Options holds only visible answers, so the hidden no-vote and absent answers never
            // appear here; ExcludedCount counts the exclusion rows for this voting.
            return new VotingMetadataDTO
            {
                Id = voting.Id,
                PointId = pointId,
                SessionId = sessionId,
                Name = voting.Nazwa.CheckSessionPointsCharacters(),
                Status = voting.Status,
                IsPublic = voting.Imienne == 1,
                Mode = await GetVotingMode(voting.Tryb),
                Options = (await GetVotingAvailableAnswers(votingId)).ToList(),
                ExcludedCount = await _ralreRoRepository.GlosowaniaWykluczenia.CountAsync(x => x.Gid == votingId)
            };
        }

        public async Task DeleteVoting(int votingId, int pointId, UserDTO currentUser)
        {
            // The scope covers the lookups, the status change and the edit time update; if
            // Complete is not reached, disposing the scope rolls them all back.
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // The point is loaded first only to get its session id, which GetSessionVoting
                // needs for its ownership checks.
                var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(item => item.Id == pointId);
                if (point == null)
                {
                    throw new NotFoundException("Brak wskazanego punktu");
                }

                var voting = await GetSessionVoting(currentUser, votingId, pointId, point.Sid);

                // Rozpoczętego głosowania nie można usunąć.
                if (voting.Status == (short)VotingStatusEnum.Rozpoczete)
                {
                    throw new InvalidDataException("Cannot delete started voting!");
                }

                // Deleting is a status change: the row stays, but reads that require a status
                // above Usuniete no longer find it.
                voting.Status = (short)VotingStatusEnum.Usuniete;
                await _ralreRoRepository.Glosowania.UpdateAsync(voting);
                await _sessionCommon.UpdateSessionEditTimeByPoint(pointId);

                scope.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(DeleteVoting));
                scope.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Eligible people are the distinct members of the voting's groups, sorted by last name and
        /// then first name. Each person is flagged as excluded from this voting and as present at
        /// this session. Persons with Aktywny false are left out, while a null Aktywny is kept.
        /// </summary>
        public async Task<IEnumerable<VotingUsers>> GetVotingUserList(int sessionId, int votingId)
        {
            // Uprawnieni do głosowania to członkowie grup przypisanych do głosowania.
            var groupIds = await _ralreRoRepository.GlosowaniaGrupies.Where(x => x.Gid == votingId).Select(x => x.Lid).ToListAsync();
            // Distinct keeps a person who belongs to two of the voting's groups from appearing
            // twice.
            var personIds = await _ralreRoRepository.LudzieWTypaches.Where(x => groupIds.Contains(x.Tid)).Select(x => x.Lid).Distinct().ToListAsync();
            var excluded = await _ralreRoRepository.GlosowaniaWykluczenia.Where(x => x.Gid == votingId).Select(x => x.Uid).ToListAsync();
            // Presence counts only attendance rows of this session that have Obecny set.
            var present = await _ralreRoRepository.Obecnoscs.Where(x => x.Sid == sessionId && x.Obecny).Select(x => x.Lid).ToListAsync();

            return await _ralreRoRepository.Ludzies
                .Where(person => personIds.Contains(person.Id) && person.Aktywny != false)
                .OrderBy(person => person.Nazwisko).ThenBy(person => person.Imie)
                .Select(person => new VotingUsers
                {
                    UserId = person.Id,
                    FirstName = person.Imie ?? string.Empty,
                    LastName = person.Nazwisko ?? string.Empty,
                    Excluded = excluded.Contains(person.Id),
                    Presence = present.Contains(person.Id)
                })
                .AsNoTracking()
                .ToListAsync();
        }

        /// <summary>
        /// Widoczna filters out the hidden answers added by AddVotingAnswers; the rows come back
        /// ordered by Id, and Color is always empty here.
        /// </summary>
        public async Task<IEnumerable<VotingOptionsDTO>> GetVotingAvailableAnswers(int votingId)
        {
            return await _ralreRoRepository.GlosowaniaOdpowiedzis
                .Where(x => x.Gid == votingId && x.Widoczna == true)
                .OrderBy(x => x.Id)
                .Select(x => new VotingOptionsDTO { Id = x.Id, Option = x.Wybor, Count = x.Ile, Color = string.Empty, Waga = x.Waga })
                .AsNoTracking()
                .ToListAsync();
        }

        public async Task<List<SessionPointVotingBasicDTO>> GetVotingForAgenda(Punkty point, UserDTO currentUser)
        {
            // Lists the point's votings with a status above Usuniete, sorted by Kolejnosc with add
            // time breaking ties; only the point's Id is read.
            return await _ralreRoRepository.Glosowania
                .Where(vote => vote.Pid == point.Id && vote.Status > (short)VotingStatusEnum.Usuniete)
                .OrderBy(vote => vote.Kolejnosc).ThenBy(vote => vote.CzasDodania)
                .Select(voting => new SessionPointVotingBasicDTO
                {
                    Id = voting.Id,
                    Pid = voting.Pid,
                    Status = voting.Status,
                    Name = voting.Nazwa.CheckSessionPointsCharacters(),
                    Order = voting.Kolejnosc,
                    AddTime = voting.CzasDodania,
                    Hide = voting.Ukryte,
                    IsPublic = voting.Imienne == 1
                })
                .AsNoTracking()
                .ToListAsync();
        }

        public async Task UpdateVotingsGroupsForSession(List<int> groups, int sessionId)
        {
            // Grupy sesji przechodzą na głosowania, które jeszcze się nie rozpoczęły.
            var points = await _ralreRoRepository.Punkties.Where(x => x.Sid == sessionId && x.Pid != 1).Select(x => x.Id).ToListAsync();
            // Only votings in status Dodane are touched. For each one, UpdateVotingGroups replaces
            // every group row with the given list, so an empty list leaves those votings with no
            // groups.
            var votingIds = await _ralreRoRepository.Glosowania
                .Where(x => points.Contains((int)x.Pid) && x.Status == (short)VotingStatusEnum.Dodane)
                .Select(x => x.Id)
                .ToListAsync();

            foreach (var votingId in votingIds)
            {
                await UpdateVotingGroups(groups.Select(x => (int?)x).ToList(), votingId);
            }
        }

        /// <summary>
        /// Głosowanie z punktu sesji, która należy do Kid użytkownika.
        /// </summary>
        private async Task<Glosowanium> GetSessionVoting(UserDTO currentUser, int votingId, int pointId, int sessionId)
        {
            // A session of another Kid fails this check and is reported as not found, the same as
            // a missing session.
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid))
            {
                throw new NotFoundException("Cannot find session");
            }

            if (!await _ralreRoRepository.Punkties.AnyAsync(point => point.Id == pointId && point.Sid == sessionId))
            {
                throw new NotFoundException("Brak wskazanego punktu");
            }

            // The voting must also belong to the point and have a status above Usuniete, so a
            // soft-deleted voting counts as not found.
            var voting = await _ralreRoRepository.Glosowania.FirstOrDefaultAsync(item => item.Id == votingId && item.Pid == pointId && item.Status > (short)VotingStatusEnum.Usuniete);
            return voting ?? throw new NotFoundException("Cannot found voting with given data");
        }

        private Task<addVotingDTO> ToAddVotingDTO(UserDTO currentUser, Glosowanium voting, int pointId, int sessionId, bool asNew)
        {
            // pointId is not passed on; AddNew takes pid from the voting itself.
            return AddNew(voting, sessionId, currentUser, asNew);
        }

        /// <summary>
        /// Każda niepusta linia nazwy to osobne głosowanie.
        /// </summary>
        private static List<string> GetVotingsFromRequest(string? names)
        {
            return SplitLines(names);
        }

        private static List<string> SplitLines(string? text)
        {
            // Null becomes an empty string, so null or blank input gives an empty list. Every
            // line-break style separates lines, each line is trimmed and empty ones are dropped:
            // "A\r\n\r\n B " gives "A" and "B".
            return (text ?? string.Empty)
                .Split(new[] { "\r\n", "\n", "\r" }, StringSplitOptions.RemoveEmptyEntries | StringSplitOptions.TrimEntries)
                .ToList();
        }

        private async Task AssignGroupsToVotting(List<int?>? groups, int votingId)
        {
            // Nulls and duplicates are dropped before the rows are built: [3, null, 3, 5] gives
            // two rows, with Lid 3 and Lid 5.
            var rows = (groups ?? new List<int?>())
                .Where(x => x.HasValue)
                .Distinct()
                .Select(x => new GlosowaniaGrupy { Gid = votingId, Lid = x })
                .ToList();

            // With no usable ids nothing is inserted, and the voting is left without groups.
            if (rows.Any())
            {
                await _ralreRoRepository.GlosowaniaGrupies.AddRangeAsync(rows, true);
            }
        }

        private async Task UpdateVotingGroups(List<int?>? groups, int votingId)
        {
            // Replacing means deleting every current group row of the voting before the new list
            // is inserted.
            var current = await _ralreRoRepository.GlosowaniaGrupies.Where(x => x.Gid == votingId).ToListAsync();
            if (current.Any())
            {
                await _ralreRoRepository.GlosowaniaGrupies.DeleteRangeAsync(current);
            }

            await AssignGroupsToVotting(groups, votingId);
        }

        /// <summary>
        /// Widoczne odpowiedzi to linie opisu. Do nich dochodzą ukryte odpowiedzi na brak głosu i,
        /// przy sprawdzaniu obecności, na nieobecnych.
        /// </summary>
        private async Task AddVotingAnswers(string? description, int votingId, bool? checkPresence)
        {
            // Visible answers come first in line order, then the hidden no-vote answer, then the
            // hidden absent answer when presence is checked. For example, "TAK\nNIE" with presence
            // checking gives four rows, two of them hidden.
            var answers = SplitLines(description)
                .Select(option => NewAnswer(votingId, option, true))
                .ToList();

            answers.Add(NewAnswer(votingId, LackVoteAnswer, false));
            // A null checkPresence is handled like false, so no absent answer is added.
            if (checkPresence == true)
            {
                answers.Add(NewAnswer(votingId, AbsentAnswer, false));
            }

            await _ralreRoRepository.GlosowaniaOdpowiedzis.AddRangeAsync(answers, true);
        }

        /// <summary>
        /// Głosowanie, które się nie rozpoczęło, nie ma głosów, więc odpowiedzi są zakładane od nowa.
        /// </summary>
        private async Task UpdateVotingAnswers(string? description, int votingId, bool? checkPresence)
        {
            var current = await _ralreRoRepository.GlosowaniaOdpowiedzis.Where(x => x.Gid == votingId).ToListAsync();
            if (current.Any())
            {
                await _ralreRoRepository.GlosowaniaOdpowiedzis.DeleteRangeAsync(current);
            }

            await AddVotingAnswers(description, votingId, checkPresence);
        }

        private static GlosowaniaOdpowiedzi NewAnswer(int votingId, string option, bool visible)
        {
            // Each answer gets its own code from GenerateCode(8), and Wybor is passed through
            // CheckSessionPointsCharacters, the same as voting names.
            return new GlosowaniaOdpowiedzi
            {
                Gid = votingId,
                Wybor = option.CheckSessionPointsCharacters(),
                Kod = StringExtenstions.GenerateCode(8),
                Widoczna = visible
            };
        }
    }
}
