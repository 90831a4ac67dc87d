/*
 * Manages the agenda items (Punkty rows) of a session: adding one, copying items with their
 * sub-items into other sessions, soft-removing them by setting their parent id to 1, and toggling
 * their done and hidden flags. Every mutating entry point first checks that the session belongs to
 * the caller's Kid, and most also require it to be active and not finished. Add, delete, toggle
 * and multi-copy run inside an async-flowing TransactionScope. Complete is called only after every
 * write succeeds, so a failure rolls back writes that joined the ambient transaction. Copying
 * builds new rows through InternalCopyAgentaItemBetweenSession, which returns
 * source-to-destination id pairs. Responsible groups, opinion groups, votings, notes, attachments
 * and statements are then copied from those pairs, each only when its option flag is set.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.common.Helpers.Interface;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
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
    public sealed partial class AgendasService : BaseService, IAgendasService
    {
        private readonly ILogger<AgendasService> _logger;
        private readonly IGroupsService _groups;
        private readonly IRepositoryService _repository;
        private readonly INotesService _notes;
        private readonly IFileHelper _fileHelper;

        private readonly IVotingService _voting;
        private readonly IUserService _user;
        private readonly IStatementService _statement;
        private readonly ISessionCommonService _sessionCommon;

        /// <summary>
        /// The repository, configuration and measure go to BaseService, which supplies the
        /// _ralreRoRepository and _measure members used below; the rest are kept for delegating
        /// copies and session edit-time updates.
        /// </summary>
        public AgendasService(ILogger<AgendasService> logger, IeSesjaRepository ralreRoRepository, IConfiguration configuration, IGroupsService groups, IRepositoryService repository, IVotingService voting, IUserService user, ISessionCommonService sessionCommon, INotesService notes, IStatementService statement, IExecutionTimeMeasure measure, IFileHelper fileHelper) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _groups = groups;
            _repository = repository;
            _voting = voting;
            _user = user;
            _sessionCommon = sessionCommon;
            _notes = notes;
            _statement = statement;
            _fileHelper = fileHelper;
        }

        public async Task AddAgendaItem(int sessionId, AgendaFormDTO request, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            // Enabled async flow lets the ambient transaction follow the awaits below onto other
            // threads; without it, the repository calls after the first await would run outside
            // the scope.
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // The session must belong to the caller's Kid, be active and not finished;
                    // otherwise NotFoundException is thrown before anything is written.
                    var sessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Aktywny == true && session.Zakonczone == false);
                    if (!sessionIsExists)
                    {
                        throw new NotFoundException();
                    }

                    // Builds the new row from the form. parent_id above 0 becomes the parent,
                    // anything else gives 0. Done and Zdjeto map true to 1 and null or false to 0.
                    // Czas gets the current time only when is_done is true. A number longer than
                    // 20 characters is cut to its first 20, so 25 characters keeps characters 1 to
                    // 20. is_hidden defaults to false.
                    var point = new Punkty()
                    {
                        Temat = request.name.CheckSessionPointsCharacters(),
                        Kolejnosc = (int)request.order,
                        Uid = currentUser.Lid,
                        Sid = sessionId,
                        Pid = request.parent_id > 0 ? (int)request.parent_id : 0,
                        CzasDodania = DateTime.Now,
                        Done = request.is_done is not null && request.is_done == true ? (short)1 : (short)0,
                        Czas = request.is_done is null || request.is_done == false ? null : DateTime.Now,
                        Zdjeto = request.is_taken_off is not null && request.is_taken_off == true ? (short)1 : (short)0,
                        Wnioskodawca = request.applicant_name,
                        Referuje = request.reporter_name,
                        Dotyczy = request.description,
                        Numer = (!string.IsNullOrEmpty(request.number) ? request.number.Substring(0, request.number.Length > 20 ? 20 : request.number.Length) : null),
                        Ukryty = request.is_hidden ?? false,
                        ProfilDyskusji = request.disscussion_profile_id
                    };

                    // The row must be added first, because the group assignments that follow need
                    // its generated Id.
                    point = await _ralreRoRepository.Punkties.AddAsync(point);
                    await AssingResponsibleGroups(point.Id, request.responsible_group_ids);
                    await AssingOpinionGroups(point.Id, request.opinion_group_ids);


                    // Bumps the session's edit time as the last write, so it is rolled back with
                    // the rest if it fails.
                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);

                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(AddAgendaItem));
                    // Disposing without Complete rolls the transaction back before the exception
                    // is rethrown to the caller.
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Has no transaction scope of its own. When called from
        /// CopyMultipleAgentaItemsBetweenSession it joins that method's ambient scope; called
        /// directly, each write stands on its own.
        /// </summary>
        public async Task CopyAgentaItemBetweenSession(string basePath, CopyAgentItemBetweenSessionDTO request, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            try
            {
                // Gathers the distinct sessions of the point and its direct children. An empty
                // result means the point does not exist.
                var sourceSessionIds = await _ralreRoRepository.Punkties
                    .Where(point => point.Id == request.PointId || point.Pid == request.PointId)
                    .Select(point => point.Sid)
                    .Distinct()
                    .ToListAsync();
                if (!sourceSessionIds.Any())
                {
                    throw new NotFoundException("Brak wskazanego punktu");
                }

                // Every source session must belong to the caller's Kid; unlike the add and delete
                // paths, active and finished states are not checked here.
                foreach (var sourceSessionId in sourceSessionIds)
                {
                    var sourceSessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sourceSessionId);
                    if (!sourceSessionIsExists)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }
                }

                // Destination sessions are checked the same way before any copying starts. An
                // empty destination list passes and copies nothing.
                foreach (var destinationSessionId in request.destinationSessions)
                {
                    var destinationSessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == destinationSessionId);
                    if (!destinationSessionIsExists)
                    {
                        throw new NotFoundException();
                    }
                }

                _measure.Start();
                // Two-level fetch. The first query collects the point and its direct children. The
                // second adds every row whose parent is in that set. For example, point 5 with
                // child 6 and grandchild 7 gives pointsId [5, 6], and agendaItems holds 5, 6 and
                // 7.
                var pointsId = await _ralreRoRepository.Punkties
                    .Where(point => point.Id == request.PointId || point.Pid == request.PointId)
                    .Select(point => point.Id)
                    .ToListAsync();

                var agendaItems = await _ralreRoRepository.Punkties
                    .Where(point => pointsId.Contains(point.Id) || pointsId.Contains(point.Pid))
                    .ToListAsync();

                _measure.Stop();
                _logger.LogDebug($"Dla punktu {request.PointId} pobrano dane w {_measure.ToString()}");

                _measure.Start();
                // Only the options that shape the copied rows themselves are passed on; the
                // remaining flags drive the follow-up copies in the loop.
                var pointsOption = new CopyAgentItemBetweenSessionPointOptionsDTO
                {
                    WithSubpoints = request.Options.WithSubpoints,
                    WithApplicant = request.Options.WithApplicant,
                    WithOpinion = request.Options.WithOpinion,
                    WithReporter = request.Options.WithReporter,
                    WithResponsible = request.Options.WithResponsible,
                };
                foreach (var sessionId in request.destinationSessions)
                {
                    // Creates the copies in this destination and returns the source-to-destination
                    // id pairs that every follow-up copy below relies on.
                    var copiedAgendasData = await InternalCopyAgentaItemBetweenSession(sessionId, agendaItems, pointsOption, request.PointId, currentUser);
                    _measure.Stop();
                    _logger.LogDebug($"Dla punktu {request.PointId} skpiowano {_measure.ToString()}");

                    _measure.Start();
                    // Each optional copy runs only when its flag is set, and each works from the
                    // same id pairs for this destination session.
                    if (request.Options.WithResponsible)
                        await CopyResponsible(copiedAgendasData, sessionId, currentUser);

                    if (request.Options.WithOpinion)
                        await CopyOpinion(copiedAgendasData, sessionId, currentUser);

                    if (request.Options.WithVotings)
                        await _voting.CopyVotings(copiedAgendasData, sessionId, currentUser, Enums.CopyElementType.CopyPointsToOtherSession);

                    if (request.Options.WithNotes)
                        await _notes.CopyNotes(copiedAgendasData, sessionId, currentUser);

                    if (request.Options.WithAttachemnts)
                        await _repository.CopyAttachments(basePath, copiedAgendasData, sessionId, currentUser);

                    if (request.Options.WithStatements)
                        await _statement.CopyStatements(copiedAgendasData, sessionId, currentUser);

                    // The destination's edit time is bumped once per destination, after all its
                    // copies.
                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);
                    _measure.Stop();
                    _logger.LogDebug($"Dla punktu {request.PointId} skopiowano głosowania, notatki itp {_measure.ToString()}");
                }
            }
            catch (Exception error)
            {
                _logger.LogError(error, nameof(CopyAgentaItemBetweenSession));
                throw;
            }
        }

        public async Task CopyMultipleAgentaItemsBetweenSession(string basePath, CopyMultipleAgentItemsBetweenSessionDTO request, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            // One scope spans all points, so a failure on any point discards the earlier points'
            // writes that joined the ambient transaction.
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    foreach (var pointId in request.PointIds)
                    {
                        // Each point is copied through the single-point path with the same
                        // destinations and options, one after another.
                        var agendaPointsData = new CopyAgentItemBetweenSessionDTO
                        {
                            PointId = pointId,
                            destinationSessions = request.destinationSessions,
                            Options = request.Options,
                        };
                        await CopyAgentaItemBetweenSession(basePath, agendaPointsData, currentUser);
                    }

                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(CopyMultipleAgentaItemsBetweenSession));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Copies responsible-group links. Every link of a source item is cloned with Id 0 and
        /// re-pointed at the item's copy. For example, pair (10 to 55) turns a link Pid 10, Gid 3
        /// into Pid 55, Gid 3. First always finds a pair, because only links whose Pid is among the
        /// source ids are loaded.
        /// </summary>
        public async Task CopyResponsible(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            var sourceIds = copiedAgendasData.Select(x => x.SourceAgendaId).ToList();
            var sourceData = (
                    await _ralreRoRepository.PunktyOdpowiedzialnis
                        .Where(x => sourceIds.Contains((int)x.Pid))
                        .ToListAsync()
                    ).Select(g => new PunktyOdpowiedzialni
                    {
                        Id = 0,
                        Pid = copiedAgendasData.First(x => x.SourceAgendaId == g.Pid).DestinationAgendaId,
                        Gid = g.Gid
                    }).ToList();

            // No insert is issued when the copied items had no responsible groups.
            if (sourceData.Any())
            {
                await _ralreRoRepository.PunktyOdpowiedzialnis.AddRangeAsync(sourceData, true);
            }
        }

        /// <summary>
        /// Same mapping as CopyResponsible, but for opinion links keyed by Lid. Pid is cast to int
        /// when building the new link.
        /// </summary>
        public async Task CopyOpinion(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            var sourceIds = copiedAgendasData.Select(x => x.SourceAgendaId).ToList();
            var sourceData = (
                    await _ralreRoRepository.PunktyOpiniujas
                        .Where(x => sourceIds.Contains((int)x.Pid))
                        .ToListAsync()
                    ).Select(g => new PunktyOpiniuja
                    {
                        Id = 0,
                        Pid = (int)copiedAgendasData.First(x => x.SourceAgendaId == g.Pid).DestinationAgendaId,
                        Lid = g.Lid
                    }).ToList();

            if (sourceData.Any())
            {
                await _ralreRoRepository.PunktyOpiniujas.AddRangeAsync(sourceData, true);
            }
        }

        /// <summary>
        /// Clones a point under a given session and parent. Kolejnosc becomes len + 1, so len 3
        /// gives order 4. Done is reset to 0 and Czas to null. The taken-off and hidden flags,
        /// groups, number and import id are kept. The topic is passed through
        /// CheckSessionPointsCharacters.
        /// </summary>
        private Punkty GetDuplicateAgendaItems(Punkty point, int sessionId, int pointId, int len)
        {
            return new Punkty()
            {
                Temat = point.Temat.CheckSessionPointsCharacters(),
                Kolejnosc = len + 1,
                Uid = point.Uid,
                Sid = sessionId,
                Pid = pointId,
                CzasDodania = DateTime.Now,
                Done = 0,
                Czas = null,
                Zdjeto = point.Zdjeto,
                Wnioskodawca = point.Wnioskodawca,
                Referuje = point.Referuje,
                Dotyczy = point.Dotyczy,
                Ukryty = point.Ukryty,
                GrupaOdpowiedzialna = point.GrupaOdpowiedzialna,
                Numer = point.Numer,
                ImportId = point.ImportId,
                ProfilDyskusji = point.ProfilDyskusji
            };
        }

        /// <summary>
        /// Variant for copying into another session. Zdjeto is reset to 0 and Ukryty to false.
        /// Applicant, reporter and responsible group are kept only when the matching option is on
        /// and are null otherwise. Order follows the same len + 1 rule.
        /// </summary>
        private Punkty GetDuplicateAgendaItemsForOtherSession(Punkty point, int sessionId, int pointId, int len, CopyAgentItemBetweenSessionPointOptionsDTO options)
        {
            return new Punkty()
            {
                Temat = point.Temat.CheckSessionPointsCharacters(),
                Kolejnosc = len + 1,
                Uid = point.Uid,
                Sid = sessionId,
                Pid = pointId,
                CzasDodania = DateTime.Now,
                Done = 0,
                Czas = null,
                Zdjeto = 0,
                Wnioskodawca = options.WithApplicant ? point.Wnioskodawca : null,
                Referuje = options.WithReporter ? point.Referuje : null,
                Dotyczy = point.Dotyczy,
                Ukryty = false,
                GrupaOdpowiedzialna = options.WithResponsible ? point.GrupaOdpowiedzialna : null,
                Numer = point.Numer,
                ImportId = point.ImportId,
                ProfilDyskusji = point.ProfilDyskusji
            };
        }

        public async Task DeleteAgendaItem(int sessionId, int agendaId, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Deletion is allowed only in an active, unfinished session owned by the
                    // caller's Kid.
                    var sessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Aktywny == true && session.Zakonczone == false);
                    if (!sessionIsExists)
                    {
                        throw new NotFoundException();
                    }

                    // Matches the point itself or any direct child of it in this session; the
                    // children are removed together with it.
                    var pointIsExists = await _ralreRoRepository.Punkties.AnyAsync(point => point.Sid == sessionId && (point.Id == agendaId || point.Pid == agendaId));
                    if (!pointIsExists)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }

                    // Rows are not deleted. Their parent id is set to 1, and the range-delete and
                    // toggle queries exclude rows with parent 1. Grandchildren keep their own
                    // parent ids.
                    var toUpdate = await _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && (point.Id == agendaId || point.Pid == agendaId)).ToListAsync();
                    toUpdate.ForEach(item => item.Pid = 1);
                    await _ralreRoRepository.Punkties.UpdateRangeAsync(toUpdate, true);

                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);

                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(DeleteAgendaItem));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Soft-removes only the listed ids, not their children, by setting parent id to 1 as
        /// DeleteAgendaItem does.
        /// </summary>
        public async Task DeleteAgendaRangeItem(int sessionId, IEnumerable<int> agendasId, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {

                    var sessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Aktywny == true && session.Zakonczone == false);
                    if (!sessionIsExists)
                    {
                        throw new NotFoundException();
                    }

                    // Rows already carrying parent 1 are skipped. The call fails only when none of
                    // the ids qualify; if some ids are valid and others are not, the valid ones
                    // are still processed.
                    var pointIsExists = await _ralreRoRepository
                                            .Punkties
                                            .AnyAsync(point => point.Sid == sessionId
                                                && agendasId.Contains(point.Id)
                                                && point.Pid != 1);
                    if (!pointIsExists)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }

                    var toUpdate = await _ralreRoRepository.Punkties
                                                .Where(point => point.Sid == sessionId && agendasId.Contains(point.Id) && point.Pid != 1)
                                                .ToListAsync();
                    toUpdate.ForEach(item => item.Pid = 1);
                    await _ralreRoRepository.Punkties.UpdateRangeAsync(toUpdate, true);

                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);

                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(DeleteAgendaRangeItem));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Toggles the done state of one point. Unlike the other methods, it takes the client id
        /// (kid) directly instead of a user object.
        /// </summary>
        public async Task setPointIsDone(int pid, int sid, int kid)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var sessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == kid && session.Id == sid && session.Aktywny == true && session.Zakonczone == false);
                    if (!sessionIsExists)
                    {
                        throw new NotFoundException();
                    }

                    var pointIsExists = await _ralreRoRepository
                        .Punkties
                        .AnyAsync(point =>
                            point.Sid == sid
                            && point.Id == pid);
                    if (!pointIsExists)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }

                    // SingleAsync also requires parent id other than 1, so a soft-removed point
                    // throws here even though the existence check above passed.
                    var point = await _ralreRoRepository.Punkties.SingleAsync(point => point.Sid == sid && point.Id == pid && point.Pid != 1);
                    // Done 1 flips to 0 and clears Czas; any other value becomes 1 and stamps the
                    // current time.
                    if (point.Done == 1)
                    {
                        point.Done = 0;
                        point.Czas = null;
                    }
                    else
                    {
                        point.Done = 1;
                        point.Czas = DateTime.Now;
                    }

                    await _ralreRoRepository.Punkties.UpdateAsync(point);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(setPointIsDone));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Toggles the hidden flag of one point. The session and point checks are the same as in
        /// setPointIsDone, but ownership is taken from currentUser.Kid.
        /// </summary>
        public async Task setPiontIsHide(int pid, int sid, data.DTOs.GlobalDTO.UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var sessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sid && session.Aktywny == true && session.Zakonczone == false);
                    if (!sessionIsExists)
                    {
                        throw new NotFoundException();
                    }

                    var pointIsExists = await _ralreRoRepository
                        .Punkties
                        .AnyAsync(point =>
                            point.Sid == sid
                            && point.Id == pid);
                    if (!pointIsExists)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }

                    // As in setPointIsDone, the point must not carry parent id 1 or SingleAsync
                    // throws.
                    var point = await _ralreRoRepository.Punkties.SingleAsync(point => point.Sid == sid && point.Id == pid && point.Pid != 1);
                    if (point.Ukryty)
                    {
                        point.Ukryty = false;
                    }
                    else
                    {
                        point.Ukryty = true;
                    }

                    await _ralreRoRepository.Punkties.UpdateAsync(point);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(setPiontIsHide));
                    scope.Dispose();
                    throw;
                }
            }
        }
    }
}
