/*
 * Maps a voting to the edit DTO, copies a voting onto a point, and renumbers the votings of one
 * point. AddNew is the mapping GetVotingData uses; it shows only the groups that are among the
 * people types BySessionId returns for the session and user. Copy and ReorderVotings each run
 * their writes inside a TransactionScope with async flow. They complete the scope at the end of
 * the try, and on any exception they log and rethrow, so their writes roll back.
 */
using ralrero.common.Exceptions;
using ralrero.common.Globals.Constants;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Linq.Expressions;
using System.Transactions;

namespace ralrero.data.Services
{
    public sealed partial class VotingService : BaseService, IVotingService
    {
        public async Task<addVotingDTO> AddNew(Glosowanium voting, int sessionId, UserDTO currentUser, bool asNew)
        {
            // Lid must have a value, since casting a null Lid to int throws.
            var peopleTypes = await _ralreRoRepository.LudzieTypies.BySessionId(sessionId, (int)currentUser.Lid!);

            // id is 0 when asNew is true. description joins the visible answers with \r\n, the
            // format SplitLines reads back, so hidden answers stay out of it; groups, description
            // and excluded_count are read with synchronous queries.
            var res = new addVotingDTO
            {
                id = asNew ? 0 : voting.Id,
                name = voting.Nazwa.CheckSessionPointsCharacters(),
                kworum = voting.Kworum,
                max = voting.MaxOdpowiedzi,
                min = voting.MinOdpowiedzi,

                sid = sessionId,
                pid = voting.Pid,
                check_presence = voting.SprawdzenieObecnosci,
                is_public_voting = voting.Jawne == 1,
                is_application = voting.Wniosek == 1,
                is_secret_voting = voting.Jawne == 0,
                pinCode = voting.Pin,
                is_special_voting = voting.Gtyp == 4,

                selected = (int)voting.Tryb,
                selected_groups = _ralreRoRepository.GlosowaniaGrupies
                    .Where(x => x.Gid == voting.Id && peopleTypes.Select(x => x.Id).ToList().Contains(x.Lid!.Value))
                    .Select(x => x.Lid).ToList(),
                description = string.Join("\r\n", _ralreRoRepository.GlosowaniaOdpowiedzis.Where(x => x.Gid == voting.Id && x.Widoczna == true).Select(x => x.Wybor)),
                hide = voting.Ukryte,
                excluded_count = _ralreRoRepository.GlosowaniaWykluczenia.Count(x => x.Gid == voting.Id)
            };

            return res;
        }

        public async Task<addVotingDTO> Copy(addVotingDTO votingDTO, UserDTO currentUser, int pid)
        {
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);

            try
            {
                var sessionPoint = _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Id == pid);

                // Tells whether the copied groups include GKSM03; it decides Jawne only when none
                // of the earlier cases apply. selected_groups must not be null.
                bool previousValue = votingDTO.selected_groups!.Any(x => x == LT_CODE.GKSM03);

                // Jawne is 0 for a secret voting. Otherwise it is 1 for the IMIENNE mode or for an
                // application, and otherwise 0 with GKSM03 among the groups and 1 without it. Pin
                // is null when empty or when it parses to 0; a non-numeric pin makes int.Parse
                // throw, which rolls the copy back.
                var newVoting = new Glosowanium
                {
                    Pid = pid,
                    Nazwa = votingDTO.name.CheckSessionPointsCharacters(),
                    Kworum = (short)votingDTO.kworum!,
                    MaxOdpowiedzi = (short)votingDTO.max!,
                    MinOdpowiedzi = (short)votingDTO.min!,
                    Typ = 6,
                    Gtyp = (short)((int)votingDTO.selected == (int)VOTING_TRYB.TAJNE ? (int)VOTING_GTYPE.TAJNE : (int)VOTING_GTYPE.JAWNE),
                    Ukryte = votingDTO.hide,
                    Jawne =
                        (bool)votingDTO.is_secret_voting! ? (short)0 :
                        (int)votingDTO.selected == (int)VOTING_TRYB.IMIENNE ? (short)1 :
                        votingDTO.is_application == true ? (short)1 : previousValue == true ? (short)0 : (short)1,
                    Tryb = (byte)votingDTO.selected!,
                    MowcaId = null,
                    PunktProceduralny = votingDTO.proceedural_action,
                    Wniosek = (bool)votingDTO.is_application! ? (short)1 : (short)0,
                    OstatniGrupyUstaw = DateTime.Now.ToString(),
                    Pin = string.IsNullOrEmpty(votingDTO.pinCode) ? null : int.Parse(votingDTO.pinCode) == 0 ? null : votingDTO.pinCode,
                    SprawdzenieObecnosci = (bool)votingDTO.check_presence!,
                };

                // The returned id of the new row is used in the hash built below.
                int voting = await _ralreRoRepository.Glosowania.CreateAsync(newVoting);

                var votingId = votingDTO.id;
                var dane = _ralreRoRepository.Glosowania.ByIdAsync(votingId).Result;
                // Only a source voting with a positive HasrGlosowaniaId gives the copy a hash,
                // made of the point's hash, pid, the new id, 0 and Group joined by "H".
                if (dane != null && dane.HasrGlosowaniaId > 0)
                {
                    newVoting.Hash = $"{sessionPoint.Result.Hash}H{pid}H{voting}H0H{newVoting.Group}";

                    if (dane.HasrGlosowaniaId > 0)
                        // The copy stays linked to the voting its source is linked to.
                        newVoting.HasrGlosowaniaId = dane.HasrGlosowaniaId;
                }

                // This second write stores the hash and the link set after the insert.
                await _ralreRoRepository.Glosowania.UpdateAsync(newVoting);

                object copyData = new
                {
                    lsid = (int)votingDTO.origin_session,
                    gid = votingId,
                    pid,
                    pin = votingDTO.pinCode
                };

                // The anonymous object passes the origin session, source voting id, target point
                // and pin to the repository's group copy.
                _ralreRoRepository.GlosowaniaGrupies.CopyFromDialogSave(copyData);

                // For a special voting, the chosen person, the suspension flag and the speaker
                // come from SpecialToCopyAsync for the source voting, and the hash gets an extra
                // suffix; sid must then have a value.
                if (votingDTO.is_special_voting == true)
                {
                    var special = await _ralreRoRepository.Glosowania.SpecialToCopyAsync(votingId, (int)votingDTO.sid!);

                    if (special != null)
                    {
                        newVoting.IdWybrany = special!.IdWybrany;
                        newVoting.Zawieszony = special.Zawieszony;
                        newVoting.MowcaId = special.MowcaId;
                    }

                    newVoting.Hash += string.Format("HPID{0}HS", newVoting.Group);
                    await _ralreRoRepository.Glosowania.UpdateAsync(newVoting);
                }

                scope.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(Copy));

                scope.Dispose();
                throw;
            }

            // The input DTO is returned as received, not the new voting.
            return votingDTO;
        }

        public async Task ReorderVotings(IEnumerable<SessionPointVotingBasicDTO> votings, int sessionId, int pointId, UserDTO currentUser)
        {
            using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // The point, and an unfinished session of the user's Kid that owns it, are checked
                // before anything changes.
                var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Id == pointId);
                if (point == null)
                {
                    throw new NotFoundException();
                }

                if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid
                 && session.Id == point.Sid && session.Zakonczone == false))
                {
                    throw new NotFoundException("Cannot find session with given data!");
                }

                var requestVotingIds = votings.Select(voting => voting.Id);

                // Only votings of this point are loaded, so ids of other points' votings in the
                // request are ignored.
                var allVotings = await _ralreRoRepository.Glosowania.Where(voting =>
                 requestVotingIds.Contains(voting.Id) && voting.Pid == (int?)pointId)
                 .ToListAsync();

                foreach (var voting in allVotings)
                {
                    // Each voting takes Order from its own request item: items {5, Order 2} and
                    // {7, Order 1} give voting 7 Kolejnosc 1 and voting 5 Kolejnosc 2.
                    // SingleOrDefault throws when one id is listed twice.
                    voting.Kolejnosc = votings.SingleOrDefault(item => item.Id == voting.Id)?.Order ?? 0;
                    await _ralreRoRepository.Glosowania.UpdateAsync(voting);
                }

                scope.Complete();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(ReorderVotings));
                scope.Dispose();
                throw;
            }
        }
    }
}
