/*
 * Covers five jobs: removing a voting result shared to a session point, listing group names for
 * exporting a voting, building a voting's public view, creating one voting in several points at
 * once, and listing the still-added votings of a session. The two write methods run inside an
 * ambient TransactionScope with async flow enabled, so repository calls made across awaits join it
 * and commit only when Complete is reached. Three methods first require a session owned by the
 * caller's Kid that is neither a template nor finished. Errors are logged and rethrown.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PublicDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    public sealed partial class VotingService : BaseService, IVotingService
    {
        /// <summary>
        /// Deletes the shared-voting row matching all four ids in v, then refreshes the session
        /// edit time through the point.
        /// </summary>
        public async Task RemoveExportedVotingFromSessionPoint(int sid, RemoveExportedVotingDTO v, UserDTO currentUser)
        {
            // Async flow lets the ambient transaction follow the awaited continuations instead of
            // staying on the starting thread.
            using (TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var sesja = await _ralreRoRepository.Sesjes
                        .AnyAsync(session => session.Id == sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false);

                    if (!sesja) throw new NotFoundException("Cannot find session from");

                    // Requiring item.Sid to equal both v.Sid and sid ties the DTO's session to the
                    // requested one; any mismatch ends in NotFoundException.
                    var pointExists = await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == v.Pid && item.Sid == v.Sid && item.Sid == sid);

                    if (!pointExists) throw new NotFoundException("Cannot found point with given data");
                    var sharedResultExists = await _ralreRoRepository.PunktyUdostepnioneGlosowania.AnyAsync(item => item.Id == v.Id && item.Gid == v.Gid && item.Pid == v.Pid && item.Sid == v.Sid);
                    if (!sharedResultExists) throw new NotFoundException("Voting result allready exportet to selected point");

                    var prezGlosowanie = await _ralreRoRepository.PunktyUdostepnioneGlosowania
                        .Where(item => item.Id == v.Id && item.Gid == v.Gid && item.Pid == v.Pid && item.Sid == v.Sid)
                        .FirstOrDefaultAsync();

                    // A row is deleted and the edit time touched only when found; otherwise the
                    // scope completes with nothing changed.
                    if (prezGlosowanie != null)
                    {
                        await _ralreRoRepository.PunktyUdostepnioneGlosowania.DeleteAsync(prezGlosowanie);
                        await _sessionCommon.UpdateSessionEditTimeByPoint(v.Pid);
                    }

                    // Marks the scope to commit on disposal; any throw before this line leaves the
                    // deletion uncommitted.
                    scope.Complete();
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(RemoveExportedVotingFromSessionPoint));
                    // Disposing without Complete rolls the transaction back before the exception
                    // is rethrown to the caller.
                    scope.Dispose();
                    throw;
                }
            }
        }

 

        /// <summary>
        /// Checks that the session is open and owned, that pid belongs to sid and that gid belongs
        /// to pid, and only then returns the group names for gid; it runs without a transaction.
        /// </summary>
        public async Task<List<string>> GetExportVotingDefaultName(int sid, int pid, int gid, UserDTO currentUser)
        {
            try
            {
                var sessionExists = await _ralreRoRepository.Sesjes
                    .AnyAsync(session => session.Id == sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false);

                if (!sessionExists) throw new NotFoundException("Cannot find session from");

                var pointInSession = await _ralreRoRepository.Punkties.AnyAsync(point => point.Id == pid && point.Sid == sid);
                if (!pointInSession) throw new NotFoundException("Cannot found voting with given data");

                var votingInPoint = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == gid && item.Pid == pid);
                if (!votingInPoint) throw new NotFoundException("Cannot found voting with given data");
                return await _ralreRoRepository.GlosowaniaGrupies.GetVotingsGroupsNames(gid);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetExportVotingDefaultName));
                throw;
            }
        }

      
        /// <summary>
        /// Takes everything from the token: ElemId serves as the voting id for both the interactive
        /// data and the answer list; no user or session ownership check is made here.
        /// </summary>
        public async Task<VotingPublicDTO> GetVotingDataForPublic(PublicTokenDTO token)
        {
            try
            {
                var result = new VotingPublicDTO();
                result.BasicData = await GetVotingDataForInteractive(token.SessionId, token.PointId, token.ElemId, 0, 0, true);
                result.Options = await GetVotingAvailableAnswers(token.ElemId);
                return result;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(GetVotingDataForPublic));
                throw;
            }
        }

        /// <summary>
        /// Creates one voting per pid in votingDTO.pids; a pid not found in session sid is skipped
        /// silently. Everything runs in one transaction, so a failure on any point undoes the
        /// votings already added for earlier points.
        /// </summary>
        public async Task AddVotingToMultiplePoints(int sid, AddVotingsToMultiplePointsDTO votingDTO, UserDTO currentUser)
        {
            using (TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var sesja = await _ralreRoRepository.Sesjes
                       .AnyAsync(session => session.Id == sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false);

                    if (!sesja) throw new NotFoundException("Cannot find session");

                    //tworzenie głosowań
                    foreach (var pid in votingDTO.pids)
                    {
                        // Counts all votings already in the point so the new one goes last: with 2
                        // present, Kolejnosc becomes 3.
                        var numberOfNoParagaphVoting = await _ralreRoRepository.Glosowania.CountAsync(item => item.Pid == pid);

                        //szukanie tematu
                        var tmpPoint = _ralreRoRepository.Punkties
                            .Where(x => x.Sid == sid && x.Id == pid).FirstOrDefault();
                        if (tmpPoint != null)
                        {
                            // is_public_voting, is_application and is_special_voting must be set,
                            // since the (bool) casts throw on null and roll back the whole call.
                            // Tryb falls back to 1 when selected is null, Gtyp is 4 for special
                            // votings and 3 otherwise, and the name falls back to "Głosowanie"
                            // when the cleaned point topic is null.
                            var newVoting = new Glosowanium
                            {
                                SprawdzenieObecnosci = votingDTO.check_presence.GetValueOrDefault(),
                                Status = (short)VotingStatusEnum.Dodane,
                                CzasRozpoczecia = null,
                                CzasDodania = DateTime.Now,
                                CzasZapisu = null,
                                Wywoluje = null,
                                Genesis = null,
                                GenesisData = null,
                                ImportId = null,
                                GenesisUpdateTime = null,
                                Pid = pid,
                                Tryb = (byte)(votingDTO.selected==null?1:(votingDTO.selected)), //1 - zwykle 
                                Imienne = (short)((bool)votingDTO.is_public_voting ? 1 : 0), // true - imienne
                                Dic = false, //sprawdzanie certyfikatów - nie używane
                                Nazwa = tmpPoint.Temat.CheckSessionPointsCharacters() ?? "Głosowanie", //convert from point 
                                Wniosek = (short)((bool)votingDTO.is_application ? 1 : 0), //niewspierane true/false
                                Wkod = StringExtenstions.GenerateCode(8), //losowy kod wkod - dla osob nieotwierzonych
                                Kod = StringExtenstions.GenerateCode(15), //losowy kod dobry tylko do  1 raportu
                                MaxOdpowiedzi = votingDTO.max ?? 1, //ilość zaznaczonych odpowiedzi
                                MinOdpowiedzi = votingDTO.min ?? 0, //0
                                Uid = currentUser.Lid, //id usera tworzącego 
                                Kworum = votingDTO.kworum ?? (short)0, //iloœæ osób po¿¹danych do g³osowania i do
                                                         //kworum 
                                Gtyp = (bool)votingDTO.is_special_voting ? (short)4 : (short)3, //Typ 3,4 - wska¿nik jawnoœci g³osowania
                                Jawne = (short)((bool)votingDTO.is_public_voting ? 1 : 0), //jawne głosowanie 1/0 
                                Pin = votingDTO.pinCode ?? null, //kod pin do udziału w głosowaniu - null 
                                Kolejnosc = numberOfNoParagaphVoting + 1,
                                Ukryte = votingDTO.hide,
                            };
                            // AddAsync returns the stored entity, whose Id links the groups and
                            // answers added next.
                            var added = await _ralreRoRepository.Glosowania.AddAsync(newVoting);
                            await AssignGroupsToVotting(votingDTO.selected_groups, added.Id);

                            //przypisywanie opcji WSTRZYMANIA SIĘ itd.
                            if (added.Tryb != 1)
                            {
                                // For any mode other than 1 the caller's description is replaced
                                // by three fixed CRLF-separated answers; the DTO itself is
                                // changed, so later points in the loop see the same text.
                                votingDTO.description = "ZA\r\nPRZECIW\r\nWSTRZYMUJĘ SIĘ";
                            }

                            // The presence-check flag is passed along with the answer text so the
                            // answers match this voting's settings.
                            await AddVotingAnswers(votingDTO.description, added.Id, added.SprawdzenieObecnosci);
                            await _sessionCommon.UpdateSessionEditTimeByPoint(pid);
                        }
                    }
                    scope.Complete();
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(AddVoting));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Lists votings with status Dodane in the session's points, skipping points whose Pid is
        /// 1, each with its group ids limited to those in groups; no ownership check is made.
        /// </summary>
        public async Task<List<ChcekVotingsInSessionDTO>> GetAllVotingsInSession(int sessionId, List<int> groups)
        {
            // The point ids are materialized to a list so the later Contains becomes an in-list
            // filter on voting Pid.
            var points = _ralreRoRepository.Punkties.Where(x => x.Sid == sessionId && x.Pid != 1).Select( x=>x.Id).ToList();


            // ToList before Select moves the projection into memory, which allows
            // CheckSessionPointsCharacters and runs one group query per voting; an empty groups
            // list yields empty selected_groups.
            var votingsActive =  _ralreRoRepository.Glosowania
                .Where(x => points.Contains((int)x.Pid) && x.Status == (short)VotingStatusEnum.Dodane).ToList().Select(x=> new ChcekVotingsInSessionDTO 
                {                         
                    id = x.Id,
                    pid = x.Pid,
                    sid = sessionId,
                    name = x.Nazwa.CheckSessionPointsCharacters(),
                    selected_groups = _ralreRoRepository.GlosowaniaGrupies.Where(gr=>gr.Gid==x.Id && groups.Contains((int)gr.Lid)).Select(gr=>gr.Lid).ToList()


                }).ToList();

            return votingsActive;
        }
    }
}
