/*
 * Copies, reorders, renames, moves and exports the votings attached to session points, and records
 * admin-cast votes and voter exclusions. Most public methods first check that the session belongs
 * to the caller's Kid, is not a template (Szablon) and is not ended (Zakonczone). They then check
 * that the point and voting belong to it, and throw NotFoundException if any link is missing.
 * Writes run inside a TransactionScope with async flow, so an exception leaves the scope
 * uncompleted and the writes roll back before the error is logged and rethrown. CopyVotings writes
 * without a scope and uses the prepare helpers to re-parent child rows onto the newly inserted
 * votings.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Transactions;
using System.Threading.Tasks;

namespace ralrero.data.Services
{
    public sealed partial class VotingService : BaseService, IVotingService
    {
        /// <summary>
        /// Copies every voting found on the source points to the matching destination points,
        /// together with their answers and groups, and their exclusions when copyType asks for it.
        /// The destination session must be owned by the caller, open and not a template.
        /// </summary>
        public async Task CopyVotings(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser, CopyElementType copyType)
        {

            var sessionExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false);
            if (!sessionExists)
                throw new NotFoundException("Cannot find session");

            // _measure is a shared stopwatch that is started and stopped around each of the two
            // phases, so each debug log reports the time of one phase only.
            _measure.Start();
            // One query loads the votings of all source points at once, with their answers and
            // groups attached.
            var availableVotings = await _ralreRoRepository.Glosowania.GetVotingsWithAnswersAndGroupsByPointIds(copiedAgendasData.Select(item => item.SourceAgendaId).ToList());
            _measure.Stop();
            _logger.LogDebug("Pobranie głosowań głosowania w " + _measure.ToString());

            _measure.Start();
            availableVotings.ForEach(x =>
            {
                // Each copy starts as a newly added voting. Its Id is reset to 0 so that the
                // insert creates a new row instead of targeting the source row.
                x.Voting.Status = (short)VotingStatusEnum.Dodane;
                x.Voting.Id = 0;
                // Maps the source point to its destination. With items {5→12, 7→14}, a voting on
                // point 5 moves to point 12. If a source id repeats, First picks the first
                // mapping.
                x.Voting.Pid = copiedAgendasData.First(y => y.SourceAgendaId == x.Voting.Pid).DestinationAgendaId;
                // New random codes of 8 and 15 characters are generated, so the copy does not
                // share the source voting's codes.
                x.Voting.Wkod = StringExtenstions.GenerateCode(8);
                x.Voting.Kod = StringExtenstions.GenerateCode(15);
                // Clears the caller and the save and start times, so the copy carries no run-time
                // state from the source voting.
                x.Voting.Wywoluje = null;
                x.Voting.CzasZapisu = null;
                x.Voting.CzasRozpoczecia = null;
            });
            (await _ralreRoRepository.Glosowania.AddRangeAsync(availableVotings.Select(x => x.Voting), saveChanges: true)).ToList();
            List<SesjeGrupy>? groups;
            switch (copyType)
            {
                // For another session, the source groups are discarded. Each copy gets one group
                // row for each group of the destination session, and exclusions are not copied.
                case CopyElementType.CopyPointsToOtherSession:
                    groups = await _ralreRoRepository.SesjeGrupies.GetGroupListForSession(currentUser.Kid.Value, sessionId);
                    prepareVotingAnswers(availableVotings);
                    prepareVotingGroups(availableVotings, groups);
                    await _ralreRoRepository.GlosowaniaOdpowiedzis.AddRangeAsync(availableVotings.SelectMany(x => x.VotingAnswers), saveChanges: true);
                    await _ralreRoRepository.GlosowaniaGrupies.AddRangeAsync(availableVotings.SelectMany(x => x.VotingGroups), saveChanges: true);
                    break;
                // Within the same session, or when a whole session is duplicated, answers, groups
                // and exclusions are all copied with their original references kept.
                case CopyElementType.CopyPointInTheSameSession:
                case CopyElementType.DuplicateSession:
                    prepareVotingAnswersGroupsExludes(availableVotings);
                    await _ralreRoRepository.GlosowaniaOdpowiedzis.AddRangeAsync(availableVotings.SelectMany(x => x.VotingAnswers), saveChanges: true);
                    await _ralreRoRepository.GlosowaniaGrupies.AddRangeAsync(availableVotings.SelectMany(x => x.VotingGroups), saveChanges: true);
                    await _ralreRoRepository.GlosowaniaWykluczenia.AddRangeAsync(availableVotings.SelectMany(x => x.VotingExludes), saveChanges: true);
                    break;
                // Any other copy type keeps answers and the source groups but drops exclusions.
                default:
                    prepareVotingAnswers(availableVotings);
                    prepareVotingGroups(availableVotings);
                    await _ralreRoRepository.GlosowaniaOdpowiedzis.AddRangeAsync(availableVotings.SelectMany(x => x.VotingAnswers), saveChanges: true);
                    await _ralreRoRepository.GlosowaniaGrupies.AddRangeAsync(availableVotings.SelectMany(x => x.VotingGroups), saveChanges: true);
                    break;
            }
            _measure.Stop();
            _logger.LogDebug($"Skopiowano głosowania w " + _measure.ToString());
        }

        /// <summary>
        /// Resets the Ids of answers, groups and exclusions to 0 and points their Gid at the new
        /// voting's Id. The same list is modified in place and returned.
        /// </summary>
        private List<VotingComplexDTO> prepareVotingAnswersGroupsExludes(List<VotingComplexDTO> availableVotings)
        {
            availableVotings.ForEach(x =>
            {
                x.VotingAnswers.ForEach(answer =>
                {
                    answer.Id = 0;
                    answer.Gid = x.Voting.Id;
                });

                x.VotingGroups.ForEach(group =>
                {
                    group.Id = 0;
                    group.Gid = x.Voting.Id;
                });

                x.VotingExludes.ForEach(excluded =>
                {
                    excluded.Id = 0;
                    excluded.Gid = x.Voting.Id;
                });
            });
            return availableVotings;
        }

        /// <summary>
        /// Same re-parenting as above, applied to exclusion rows only.
        /// </summary>
        private List<VotingComplexDTO> prepareVotingExludes(List<VotingComplexDTO> availableVotings)
        {
            availableVotings.ForEach(x =>
            {
                x.VotingExludes.ForEach(excluded =>
                {
                    excluded.Id = 0;
                    excluded.Gid = x.Voting.Id;
                });
            });
            return availableVotings;
        }
        /// <summary>
        /// With no groups given, the source group rows are reused with a reset Id and the new Gid.
        /// With a list given, they are replaced by one row per session group. An empty list leaves
        /// the voting with no groups.
        /// </summary>
        private List<VotingComplexDTO> prepareVotingGroups(List<VotingComplexDTO> availableVotings, List<SesjeGrupy>? groups = null)
        {
            if (groups == null)
            {
                availableVotings.ForEach(x =>
                {
                    x.VotingGroups.ForEach(group =>
                    {
                        group.Id = 0;
                        group.Gid = x.Voting.Id;
                    });
                });
            }
            else
            {
                availableVotings.ForEach(x =>
                {
                    // Replacing the collection drops the source groups entirely. Three session
                    // groups give exactly three rows per voting, whatever the source had.
                    x.VotingGroups = new List<GlosowaniaGrupy>();
                    foreach (var g in groups)
                        x.VotingGroups.Add(new GlosowaniaGrupy { Id = 0, Gid = x.Voting.Id, Lid = g.Lid });
                });
            }
            return availableVotings;
        }
        /// <summary>
        /// Resets the Ids of answer rows and sets their Gid to the new voting's Id, in place.
        /// </summary>
        private List<VotingComplexDTO> prepareVotingAnswers(List<VotingComplexDTO> availableVotings)
        {
            availableVotings.ForEach(x =>
            {
                x.VotingAnswers.ForEach(answer =>
                {
                    answer.Id = 0;
                    answer.Gid = x.Voting.Id;
                });
            });
            return availableVotings;
        }

        /// <summary>
        /// Writes new Kolejnosc values for the given votings. All of them must sit on points of the
        /// session named by the first item.
        /// </summary>
        public async Task ReorderVotings(int pointId, IEnumerable<SessionPointVotingBasicDTO> votings, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // The session id comes from the first item only, and First throws
                    // InvalidOperationException on an empty list.
                    var sessionExists = await _ralreRoRepository.Sesjes.Where(session => session.Id == votings.First().SessionId && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false).AnyAsync();
                    if (!sessionExists)
                        throw new NotFoundException();

                    var votingIds = votings.Select(x => x.Id).ToArray();
                    var sessionId = votings.First().SessionId;
                    // Collects the distinct points of the requested votings. Ids that match no
                    // voting add no point here and are caught by the check further down.
                    var votingPointIds = await _ralreRoRepository.Glosowania.Where(x => votingIds.Contains(x.Id)).Select(x => x.Pid).Distinct().ToListAsync();
                    // Every distinct point must belong to the session. For points 5 and 7 the
                    // count must be 2, so if 7 sits in another session the count is 1 and the
                    // request is rejected.
                    if (await _ralreRoRepository.Punkties.Where(p => votingPointIds.Contains(p.Id) && p.Sid == sessionId).CountAsync() != votingPointIds.Count)
                        throw new NotFoundException("Some voting does not exist!");
                    var votingPositions = await _ralreRoRepository.Glosowania.GetReorderVotingData(votingIds);

                    // Rejects the request if any requested id has no reorder data. For example,
                    // ids {1, 2, 3} with data for {1, 2} leave 3 and throw.
                    if (votingIds.Except(votingPositions.Select(x => x.Id)).Count() > 0)
                        throw new NotFoundException("Some voting does not exist!");

                    // Each loaded row passes through ChangePosition with the requested list. Only
                    // the Kolejnosc column is written, so other columns stay untouched.
                    await _ralreRoRepository.Glosowania.BulkUpdateAsync(votingPositions.Select(x => x.ChangePosition(votings)),
                        updateColumns: [nameof(Glosowanium.Kolejnosc)],
                        response: false);

                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(ReorderVotings));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Casts a vote on behalf of a member through a stored procedure. This works only while the
        /// voting is started (Rozpoczete).
        /// </summary>
        public async Task SendVoteForUserByAdmin(SendVoteFroUserByAdmin vote, UserDTO currentUser, string ip)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == vote.SessionId && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false))
                        throw new NotFoundException("Cannot find session");

                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == vote.PointId && item.Sid == vote.SessionId))
                        throw new NotFoundException("Cannot found point with given data");

                    // The voting must belong to the point and be in the started status. Added or
                    // finished votings are rejected.
                    if (!await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == vote.VotingId && item.Pid == vote.PointId && item.Status == (short)VotingStatusEnum.Rozpoczete))
                        throw new NotFoundException("Cannot found voting with given data");

                    // Only a vote the member cast personally (Gadmin false) blocks this call. An
                    // earlier admin-cast vote does not block it.
                    if (await _ralreRoRepository.GlosowaniaOdpowiedziGlosies.AnyAsync(x => x.Gid == vote.VotingId && x.Uid == vote.UserId && x.Gadmin == false))
                        throw new ArgumentNullException("User has already voted");

                    var gkod2 = _ralreRoRepository.Glosowania.Where(x => x.Id == vote.VotingId && x.Pid == vote.PointId).Select(x => x.Kod).FirstOrDefault();
                    // Looks up the member's login code by Lid. A member without one cannot have a
                    // vote cast for them, as the check below enforces.
                    var cUserCode = _ralreRoRepository.Uzytkownicies.Where(x => x.Lid == vote.UserId).Select(x => x.Kod).FirstOrDefault();

                    if (string.IsNullOrEmpty(cUserCode))
                        throw new InvalidDataException("Nie można zagłosować za kontakt nieposiadający danych logowania");

                    // These keys are passed to the procedure as its arguments. gkod2 is the
                    // voting's Kod, glos is the chosen option id, and opcja is sent as the
                    // constant 1.
                    var logData = new Dictionary<string, object>
                    {
                        { "uid", vote.UserId },
                        { "ukod", cUserCode },
                        { "gkod2", gkod2 },
                        { "gid2", vote.VotingId },
                        { "ip", ip },
                        { "glos", vote.OptionId },
                        { "opcja", 1 }
                    };

                    await _ralreRoRepository.GlosowaniaZaglosujNew.ExecuteStoredProcedure("zaglosuj_new_2017_admin", logData);


                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(SendVoteForUserByAdmin));
                    scope.Dispose();
                    throw;
                }
            }
        }
        /// <summary>
        /// Replaces the voting's whole exclusion set with the members flagged Excluded in data and
        /// returns how many were stored.
        /// </summary>
        public async Task<int> ExcludeUsersFromVoting(int gid, int sid, List<VotingUsers> data, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Checks ownership and that the session is not ended. The voting must then
                    // exist and its point must belong to session sid.
                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sid && session.Zakonczone == false))
                        throw new NotFoundException("Cannot find session with given data!");

                    if (!await _ralreRoRepository.Glosowania.AnyAsync(x => x.Id == gid))
                        throw new NotFoundException();

                    var votingPointId = await _ralreRoRepository.Glosowania.Where(x => x.Id == gid).Select(x => x.Pid).FirstOrDefaultAsync();
                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == votingPointId && item.Sid == sid))
                        throw new NotFoundException();

                    // All current exclusions are deleted before the new ones are added. Because
                    // both steps share the transaction, a failed insert also restores the deleted
                    // rows.
                    var exclusionsToDelete = _ralreRoRepository.GlosowaniaWykluczenia.Where(x => x.Gid == gid).ToList();
                    await _ralreRoRepository.GlosowaniaWykluczenia.DeleteRangeAsync(exclusionsToDelete);

                    // A null Excluded counts as false. For three members flagged true, false and
                    // null, one row is written and 1 is returned. An empty list clears all
                    // exclusions and returns 0.
                    var excludedListDTO = data.Where(x => x.Excluded.GetValueOrDefault()).Select(x => x.UserId).ToList();
                    var exclusionToAdd = new List<GlosowaniaWykluczenium>();
                    foreach (var elementId in excludedListDTO)
                    {
                        exclusionToAdd.Add(new GlosowaniaWykluczenium { Gid = gid, Uid = elementId });
                    }

                    await _ralreRoRepository.GlosowaniaWykluczenia.AddRangeAsync(exclusionToAdd, saveChanges: true);

                    scope.Complete();

                    return excludedListDTO.Count;

                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(ExcludeUsersFromVoting));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Checks only that the voting exists, then returns the member list that GetVotingUserList
        /// builds for the session and voting.
        /// </summary>
        public async Task<IEnumerable<VotingUsers>> GetUsersListForExcluted(int gid, int sid)
        {
            if (!await _ralreRoRepository.Glosowania.AnyAsync(x => x.Id == gid))
                throw new NotFoundException();


            return await GetVotingUserList(sid, gid);
        }

        /// <summary>
        /// Creates one voting per name in votingDTO.Votings on point pid, each with new codes and
        /// the added status, and gives every voting the same answer names.
        /// </summary>
        public async Task AddMultipleVotings(int pid, AddMultipleVotingsDTO votingDTO, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var sessionExists = await _ralreRoRepository.Sesjes.Where(session => session.Id == votingDTO.Sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false).AnyAsync();
                    if (!sessionExists)
                        throw new NotFoundException("Cannot find session");

                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == pid && item.Sid == votingDTO.Sid))
                        throw new NotFoundException("Cannot found point with given data");

                    var votingsRepo = votingDTO.Votings.Select(x => new Glosowanium()
                    {
                        Nazwa = x,
                        Status = (short)VotingStatusEnum.Dodane,
                        Wkod = StringExtenstions.GenerateCode(8),
                        Kod = StringExtenstions.GenerateCode(15),
                        Pid = pid,
                    }).ToList();

                    // The returned entities replace the local list, and the answer rows below take
                    // their Gid from these returned votings.
                    votingsRepo = (await _ralreRoRepository.Glosowania.AddRangeAsync(votingsRepo)).ToList();

                    // Answers are written only when there are at least two. A single answer name
                    // produces votings without answer rows.
                    if (votingDTO.Answers.Count > 1)
                    {
                        var votingAnswers = new List<GlosowaniaOdpowiedzi>();
                        foreach (var voting in votingsRepo)
                        {
                            // Every voting gets its own copy of each answer. Three votings with
                            // two answers give six rows.
                            votingAnswers.AddRange(votingDTO.Answers.Select(answer => new GlosowaniaOdpowiedzi() { Nazwa = answer, Gid = voting.Id }));
                        }
                        await _ralreRoRepository.GlosowaniaOdpowiedzis.AddRangeAsync(votingAnswers);
                    }

                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(AddMultipleVotings));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Renames a voting that is not in the started status and then updates the session's edit
        /// time through the point.
        /// </summary>
        public async Task EditVotingName(int pid, EditVotingNameDTO voting, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == voting.Sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false))
                        throw new NotFoundException("Cannot find session");

                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == pid && item.Sid == voting.Sid))
                        throw new NotFoundException("Cannot found point with given data");

                    if (!await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == voting.Id && item.Pid == pid))
                        throw new NotFoundException("Cannot found voting with given data");

                    var votingToUpdate = await _ralreRoRepository.Glosowania.SingleAsync(item => item.Id == voting.Id && item.Pid == pid);
                    // Only the started status blocks the rename. Added or finished votings can be
                    // renamed.
                    if (votingToUpdate.Status == (short)VotingStatusEnum.Rozpoczete)
                        throw new InvalidDataException("Cannot update started voting!");

                    // The new name is passed through CheckSessionPointsCharacters before it is
                    // stored.
                    votingToUpdate.Nazwa = voting.Name.CheckSessionPointsCharacters();
                    await _ralreRoRepository.Glosowania.UpdateAsync(votingToUpdate);
                    await _sessionCommon.UpdateSessionEditTimeByPoint(pid);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(EditVotingName));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Moves a voting from point Pid to point NewPid. Both points must belong to session sid.
        /// </summary>
        public async Task DragVotingToOtherPoint(int sid, DragVotingToPointDTO votingToPointDTO, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var sessionExists = await _ralreRoRepository.Sesjes.Where(session => session.Id == sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false).AnyAsync();
                    if (!sessionExists)
                        throw new NotFoundException("Cannot find session");

                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == votingToPointDTO.Pid && item.Sid == sid) || !await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == votingToPointDTO.NewPid && item.Sid == sid))
                        throw new NotFoundException("Cannot found point with given data");

                    var votingExists = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingToPointDTO.Id && item.Pid == votingToPointDTO.Pid);
                    if (!votingExists)
                        throw new NotFoundException("Cannot found voting with given data");

                    // A voting row has a single Pid and was just found on Pid. This check can
                    // therefore only match when NewPid equals Pid, and such a move is rejected.
                    var votingInToOtherPoint = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingToPointDTO.Id && item.Pid == votingToPointDTO.NewPid);
                    if (votingInToOtherPoint)
                        throw new NotFoundException("Voting question already exist in destination point");

                    // A stub entity with only Id and the new Pid is bulk-updated on the Pid column
                    // alone, so the voting's name, status and Kolejnosc stay unchanged.
                    await _ralreRoRepository.Glosowania.BulkUpdateAsync(new List<Glosowanium>() { new Glosowanium() { Id = votingToPointDTO.Id, Pid = votingToPointDTO.NewPid } }, ["Pid"], false);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(DragVotingToOtherPoint));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Shares a voting's result with a point in another session owned by the caller by adding a
        /// PunktyUdostepnioneGlosowania row that carries a display name.
        /// </summary>
        public async Task ExportVotingResultsToOtherSelectedSessionPoint(int sid, ExportVotingRresultsToOtherSessionDTO v, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false))
                        throw new NotFoundException("Cannot find session from");

                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == v.SidTo && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false))
                        throw new NotFoundException("Cannot find session to");

                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == v.PointFrom && item.Sid == sid))
                        throw new NotFoundException("Cannot found point with given data");

                    if (!await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == v.VotingId && item.Pid == v.PointFrom))
                        throw new NotFoundException("Cannot found voting with given data");

                    if (!await _ralreRoRepository.Punkties.AnyAsync(item => item.Id == v.PointTo && item.Sid == v.SidTo))
                        throw new NotFoundException("Cannot found point with given data");


                    // Each voting can be shared with a given point and session only once. A second
                    // export to the same target is rejected.
                    if (await _ralreRoRepository.PunktyUdostepnioneGlosowania.AnyAsync(item => item.Gid == v.VotingId && item.Pid == v.PointTo && item.Sid == v.SidTo))
                        throw new NotFoundException("Voting result allready exportet to selected point");

                    var sharedResult = new PunktyUdostepnioneGlosowania()
                    {
                        Gid = v.VotingId,
                        Pid = v.PointTo,
                        Sid = v.SidTo,
                        Nazwa = v.Name.CheckSessionPointsCharacters()
                    };

                    await _ralreRoRepository.PunktyUdostepnioneGlosowania.AddAsync(sharedResult);
                    // The edit time is updated through the source point, so the source session is
                    // marked as changed, not the target session.
                    await _sessionCommon.UpdateSessionEditTimeByPoint(v.PointFrom);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(ExportVotingResultsToOtherSelectedSessionPoint));
                    scope.Dispose();
                    throw;
                }
            }
        }

    }
}
