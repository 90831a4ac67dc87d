/*
 * Copies agenda points from one session into another, along with their sub-points and related
 * records, and builds the nested agenda list returned for a session.
 * CopyPointFromAnotherSessionAsync resolves the destination session and every session joined to it
 * through Polaczone, then picks the source points. It loads attachments, speeches, opinion and
 * responsible-person links and shared votings once, then walks the point tree and hands each point
 * to MakeCopyOfAgendaAsync, which dispatches to one of two copy routines.
 * GetSessionAgendaListAsync reads the same kinds of data in bulk, projects top-level points into
 * DTOs and attaches children built by GetChidrenPoints.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Transactions;
using System.Threading.Tasks;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Interfaces;
using ralrero.data.Models;
using ralrero.data.Helpers;
using ralrero.data.Helpers.ExtensionMethods;
using ralrero.data.Resources;
using ralrero.data.Services.Interfaces;
using ralrero.infrastructure.Constants;
using FluentValidation;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using Newtonsoft.Json;

namespace ralrero.data.Services;

public sealed partial class AgendasService : BaseService, IAgendasService
{
    /// <summary>
    /// Returns true once the loop finishes; a missing destination session or an invalid source
    /// point raises a ValidationException before anything is copied. When itemsToCopy is null or
    /// empty, pointId must name a top-level point and all top-level points of that point's session
    /// are copied; otherwise only the listed points and their listed first-level children are
    /// copied, at the positions and parents their entries request.
    /// </summary>
    public async Task<bool> CopyPointFromAnotherSessionAsync(UserDTO currentUser, int sessionId, int pointId, List<AgendaCopiedItemDTO> itemsToCopy, int positionId, string basePath)
    {
        // Suppress means the work inside neither joins nor starts an ambient transaction; the
        // scope object is still passed to every copy call and completed at the end, and the
        // maximum timeout keeps it from expiring during long copies.
        using var transactionScope = new TransactionScope(
            TransactionScopeOption.Suppress,
            new TransactionOptions
            {
                IsolationLevel = System.Transactions.IsolationLevel.ReadUncommitted,
                Timeout = TransactionManager.MaximumTimeout
            },
            TransactionScopeAsyncFlowOption.Enabled);

        // Get basic data from session, point and agendas ID
        var destinationSessionBasicData = await _sql.Posiedzenia.Where(item => item.PorzadekObrad == sessionId).Select(item => new { item.PorzadekObrad, item.Polaczone }).FirstOrDefaultAsync();
        // A missing destination session stops the copy before any source data is read.
        if (destinationSessionBasicData == null)
            throw new ValidationException(ValidationErrors.DestinationSessionNotFound);

        // For a joined session the destination list holds every Porzadek of points sharing its
        // Polaczone value, e.g. a Polaczone of 5 on points in sessions 10 and 12 gives [10, 12];
        // an ungrouped session yields just [sessionId].
        var destinationSessionIds = destinationSessionBasicData.Polaczone == null ? new List<int> { sessionId } : await _sql.Punkty.Where(item => item.Polaczone == destinationSessionBasicData.Polaczone).Select(item => item.Porzadek).Distinct().ToListAsync();

        // Build list of top-level points.
        List<Punkty>? sessionAgendas;
        // Selective mode: pointId may be any point, since its Pid is not checked; all points of
        // its session, ordered by numeric Pkt, feed GetFilteredPoints, and a null result is
        // reported with the same not-belonging validation error.
        if (itemsToCopy != null && itemsToCopy.Any())
        {
            // Get top-level point from list of direct descendants.
            var topLevelPoint = await _sql.Punkty.Where(item => item.Id == pointId).AsNoTracking().FirstOrDefaultAsync();
            if (topLevelPoint == null)
                throw new ValidationException(ValidationErrors.SourceSessionPointIsNotBelongToThePoint);

            // Get list of all points from source session
            var sourceSessionAgendaFullDataList = await _sql.Punkty.Where(item => item.Porzadek == topLevelPoint.Porzadek).OrderBy(item => (double)item.Pkt).AsNoTracking().ToListAsync();

            // Filter agendas to copy
            if ((sessionAgendas = itemsToCopy.GetFilteredPoints(sourceSessionAgendaFullDataList, topLevelPoint)) == null)
                throw new ValidationException(ValidationErrors.SourceSessionPointIsNotBelongToThePoint);
        }
        else
        {
            // Whole-session mode: pointId must be a top-level point with Pid 0, otherwise the
            // validation error is thrown.
            var sourcePoint = await _sql.Punkty.Where(item => item.Id == pointId && item.Pid == 0).AsNoTracking().FirstOrDefaultAsync();
            if (sourcePoint == null)
                throw new ValidationException(ValidationErrors.SourceSessionPointIsNotBelongToThePoint);

            // Every top-level point of the source point's session is copied, not only pointId; the
            // query has no ordering, so the running newPointOrder counter follows the order the
            // database returns.
            sessionAgendas = await _sql.Punkty.Where(item => item.Porzadek == sourcePoint.Porzadek && item.Pid == 0).AsNoTracking().ToListAsync();
        }

        // Copy every agenda point from source session.
        var newPointOrder = 0;

        #region Attachments
        // Loaded once and passed to every copy call; like the lookups below it selects by Porzadek
        // equal to the sessionId argument. Attachments with no type or a non-gallery type are
        // always kept, while gallery attachments are kept only when the current user owns them or
        // Public is 1.
        var sessionAttachments = await _sql.Zalaczniki.Where(item => _sql.Punkty.Where(p => p.Porzadek == sessionId && p.Id == item.agenda_item_id).Any()
                                                                     && ((!item.type_id.HasValue || item.type_id != (int)AttachmentType.MeetingGallery)
                                                                         || (item.user_id == currentUser.Lid || (item.Public.HasValue && item.Public == 1))))
            .OrderBy(item => item.agenda_item_id)
            .ThenBy(item => item.order)
            .ThenBy(item => item.dateTime)
            .AsNoTracking()
            .ToListAsync();
        #endregion

        #region Speeches
        // Speeches whose Pid is a point of sessionId, grouped by point and in time order within
        // each point.
        var sessionSpeeches = await _sql.Wypowiedzi.AsNoTracking()
            .Where(item => _sql.Punkty
                .Where(point => point.Porzadek == sessionId && point.Id == item.Pid)
                .Any()).OrderBy(item => item.Pid).ThenBy(item => item.Czas).ToListAsync();
        #endregion

        #region Opinions and responsible persons
        // Opinion links are PunktyWewnpowiazane rows with Id_b 0 for the point, joined on Id_c to
        // LudzieTypyGrupy for the group's people, type, name and id; rows whose Id_c matches no
        // group drop out of the join.
        var sessionOpinions = await _sql.Punkty
            .Where(item => item.Porzadek == sessionId)
            .Select(item => new GroupDTO.LudzieTypyPunktyOpiniujaComputed
            {
                PunktyOpiniuja = item,
                LudzieTypy = _sql.PunktyWewnpowiazane.Where(lal => lal.Id_a == item.Id && lal.Id_b == 0).Join(_sql.LudzieTypyGrupy, wew => wew.Id_c, grupa => grupa.Id, (wew, grupa) => new { grupa.Ludzie, grupa.Typy, grupa.Nazwa, grupa.Id }).ToList(),
            }).AsNoTracking().ToListAsync();

        // Same shape as the opinions, but built from the Id_b 1 rows.
        var sessionResponsible = await _sql.Punkty
            .Where(item => item.Porzadek == sessionId)
            .Select(item => new GroupDTO.LudzieTypyPunktyOdpowiedzialniComputed
            {
                PunktyOdpowiedzialni = item,
                LudzieTypy = _sql.PunktyWewnpowiazane.Where(lal => lal.Id_a == item.Id && lal.Id_b == 1).Join(_sql.LudzieTypyGrupy, wew => wew.Id_c, grupa => grupa.Id, (wew, grupa) => new { grupa.Ludzie, grupa.Typy, grupa.Nazwa, grupa.Id }).ToList()
            }).AsNoTracking().ToListAsync();
        #endregion

        #region Votings
        // Shared votings whose Gid is a point of sessionId.
        var sessionVotings = await _sql.UdostepnioneGlosowania.AsNoTracking().Where(item => _sql.Punkty.Where(p => p.Id == item.Gid && p.Porzadek == sessionId).Any()).ToListAsync();
        #endregion

        // sessionAgendas cannot be null here, because both branches above either assign a list or
        // throw.
        foreach (var agendaToCopy in sessionAgendas!)
        {
            var copiedPointId = 0;
            List<(int oldId, int newId)>? children = null;
            var isAttachmentData = false;
            var attachmentCopied = 0;

            // Whole-session copy: each point takes the next counter value (0, 1, 2, ...), parent 0
            // so it stays top level, and copyChildren set to true.
            if (itemsToCopy == null || !itemsToCopy.Any())
            {
                (copiedPointId, children, isAttachmentData, attachmentCopied) = await MakeCopyOfAgendaAsync(currentUser, agendaToCopy, new AgendaCopiedItemDTO(), destinationSessionIds, newPointOrder++, 0, true, basePath, transactionScope, sessionAttachments, sessionSpeeches, sessionOpinions, sessionResponsible, sessionVotings);
            }
            else
            {
                // Source points without a matching entry in itemsToCopy are skipped, as are
                // matching entries with no SourceAgendaId.
                var copiedMainPoint = itemsToCopy.FirstOrDefault(item => item.SourceAgendaId == agendaToCopy.Id);
                // The copy goes under DestinationAgendaId, where 0 means top level, at
                // DestinationOrder or else the next counter value; copyChildren is false and the
                // children are walked below instead.
                if (copiedMainPoint != null && copiedMainPoint.SourceAgendaId.HasValue)
                {
                    (copiedPointId, children, isAttachmentData, attachmentCopied) = await MakeCopyOfAgendaAsync(currentUser, agendaToCopy, copiedMainPoint, destinationSessionIds, (copiedMainPoint.DestinationOrder ?? newPointOrder++), copiedMainPoint.DestinationAgendaId ?? 0, false, basePath, transactionScope, sessionAttachments, sessionSpeeches, sessionOpinions, sessionResponsible, sessionVotings);

                    // Get all children of the source point.
                    var childrenPoints = await _sql.Punkty.Where(item => item.Pid == copiedMainPoint.SourceAgendaId).AsNoTracking().ToListAsync();
                    if (childrenPoints.Any())
                    {
                        // Copy children points.
                        foreach (var childPoint in childrenPoints)
                        {
                            // A first-level child is copied only when itemsToCopy has an entry for
                            // it, and it is placed under the new copiedPointId rather than under
                            // the source parent.
                            var copiedChildPoint = itemsToCopy.FirstOrDefault(item => item.SourceAgendaId == childPoint.Id);
                            if (copiedChildPoint != null)
                            {
                                var (copiedChildPointId, _, _, _) = await MakeCopyOfAgendaAsync(currentUser, childPoint, copiedChildPoint, destinationSessionIds, (copiedChildPoint.DestinationOrder ?? newPointOrder++), copiedPointId, false, basePath, transactionScope, sessionAttachments, sessionSpeeches, sessionOpinions, sessionResponsible, sessionVotings);

                                // Get all children of the source point.
                                var childrenPointsLevel2 = await _sql.Punkty.Where(item => item.Pid == childPoint.Id).AsNoTracking().ToListAsync();

                                // Copy children points.
                                foreach (var childPointLevel2 in childrenPointsLevel2)
                                {
                                    // Position of this second-level child among childPoint's
                                    // children listed in itemsToCopy, counting entries up to and
                                    // including its own; each counted entry runs a database query.
                                    // Example: itemsToCopy [P, C, G1, G2] with G1 and G2 under C
                                    // gives G2 index 3, Take(4), count 2, order 1. A child missing
                                    // from the list gives FindIndex -1, Take(0), count 0, order
                                    // -1.
                                    var copiedChildPointLevel2Order = itemsToCopy.Take(itemsToCopy.FindIndex(item => item.SourceAgendaId == childPointLevel2.Id) + 1).Count(item => _sql.Punkty.Any(point => point.Pid == childPoint.Id && point.Id == item.SourceAgendaId));
                                    // Second-level children are copied whether or not they are
                                    // listed, with copiedChildPoint's entry as their overrides,
                                    // under the new child copy; the final false routes them
                                    // through CopyAgendaAsync.
                                    await MakeCopyOfAgendaAsync(currentUser, childPointLevel2, copiedChildPoint, destinationSessionIds, copiedChildPointLevel2Order - 1, copiedChildPointId, true, basePath, transactionScope, sessionAttachments, sessionSpeeches, sessionOpinions, sessionResponsible, sessionVotings, false);
                                }
                            }
                        }
                    }
                }
            }
        }
        // Complete is reached only after every copy returns; an exception anywhere above leaves
        // the scope uncompleted when it is disposed.
        transactionScope.Complete();
        return true;
    }

    /// <summary>
    /// This method get all agenda points related to the given session
    /// </summary>
    /// <param name="currentUser">Logged user details</param>
    /// <param name="sessionId">Session identifier</param>
    /// <returns>List of agenda points</returns>
    public async Task<List<SessionResultDTO.AgendaDTO>> GetSessionAgendaListAsync(UserDTO currentUser, int sessionId, string? filter = null)
    {
        // When the session has a Polaczone group, the IDs span all of that group's points, so
        // attachments and votings of joined sessions are loaded too; the point lists below stay
        // limited to sessionId.
        List<int> allSessionPointsIds = await GetAllSessionPointsIdsAsync(sessionId);

        // Same gallery rule as in the copy method: gallery attachments appear only for their owner
        // or when Public is 1.
        var allAttachments = await _sql.Zalaczniki.Where(item => item.agenda_item_id != null && allSessionPointsIds.Contains(item.agenda_item_id!.Value) &&
                                                                 (item.type_id != (int)AttachmentType.MeetingGallery || (item.type_id == (int)AttachmentType.MeetingGallery && (item.user_id == currentUser.Lid || (item.Public.HasValue && item.Public == 1))))).AsNoTracking().ToListAsync();
        // Votings of any collected point, each carrying the Pid of the point it belongs to; Order
        // is fixed at 0.
        var allPointsVotings = await _sql.UdostepnioneGlosowania.AsNoTracking().Where(item => item.Gid.HasValue && allSessionPointsIds.Contains(item.Gid.Value)).Select(item => new ExportedVotingsDTO
        {
            Id = item.Gid,
            Pid = _sql.Punkty.First(element => element.Id == item.Gid).Pid,
            AddTime = item.AddTime,
            Id_Part = item.Id,
            Order = 0,
            Name = item.Name,
            Time = item.Czas,
            Visible = item.Visible
        }).ToListAsync();
        // Every point of the session, ordered by numeric Pkt; GetChidrenPoints searches this list
        // for sub-points.
        var allSessionPoints = await _sql.Punkty.Where(item => item.Porzadek == sessionId).OrderBy(item => (double)item.Pkt).AsNoTracking().ToListAsync();



        // Every speech joined with its speaker's login; the query is not narrowed to the session,
        // and filtering by Pid happens in memory for each point.
        var allWhisperers = await (from wypowiedzi in _sql.Wypowiedzi
                                   from ludzie in _sql.Ludzie
                                   where wypowiedzi.Mowca == ludzie.Id
                                   select new
                                   {
                                       wypowiedzi.Id,
                                       wypowiedzi.Czas,
                                       ludzie.Logowanie,
                                       wypowiedzi.Kid,
                                       wypowiedzi.Tresc,
                                       wypowiedzi.Pid,
                                       wypowiedzi.Mowca
                                   }).AsNoTracking().ToListAsync();

        // IDs of collected points that have an Id_b 0 link whose Id_c equals 11; only these points
        // feed the opinion and responsible-person lists below.
        var agendaPointsCreated = await _sql.Punkty.Where(item => allSessionPointsIds.Contains(item.Id) && _sql.PunktyWewnpowiazane.Any(lal => lal.Id_a == item.Id && lal.Id_b == 0 && lal.Id_c == 11)).Select(item => item.Id).AsNoTracking().ToListAsync();
        // One entry per opinion link to a group with Typy 1, each carrying the point and all of
        // that point's opinion groups, so a point with two such links appears twice.
        var agendaPointsPersonsOpinou = await (from pwew in _sql.PunktyWewnpowiazane
                                               from lwg in _sql.LudzieTypyGrupy
                                               where pwew.Id_b == 0 && agendaPointsCreated.Contains(pwew.Id_a) && lwg.Typy == 1 && pwew.Id_c == lwg.Id
                                               select new GroupDTO.LudzieTypyPunktyOpiniujaComputed
                                               {
                                                   PunktyOpiniuja = _sql.Punkty.First(p => p.Id == pwew.Id_a),
                                                   LudzieTypy = _sql.PunktyWewnpowiazane.Where(lal => lal.Id_a == pwew.Id_a && lal.Id_b == 0).Join(_sql.LudzieTypyGrupy, wew => wew.Id_c, grupa => grupa.Id, (wew, grupa) => new { grupa.Ludzie, grupa.Typy, grupa.Nazwa, grupa.Id }).ToList()
                                               }).OrderBy(item => item.PunktyOpiniuja.Pkt).AsNoTracking().ToListAsync();

        // Links with Id_c of zero or less name no group, so each becomes a group-shaped record
        // whose Ludzie and Id hold the raw Id_c, with Typy 0 and an empty Nazwa.
        var agendaPointsPersonsOpinou2 = await (from pwew in _sql.PunktyWewnpowiazane
                                                where pwew.Id_b == 0 && agendaPointsCreated.Contains(pwew.Id_a) && pwew.Id_c <= 0
                                                select new GroupDTO.LudzieTypyPunktyOpiniujaComputed
                                                {
                                                    PunktyOpiniuja = _sql.Punkty.First(p => p.Id == pwew.Id_a),
                                                    LudzieTypy =
                                                        new
                                                        {
                                                            Ludzie = pwew.Id_c,
                                                            Typy = 0,
                                                            Nazwa = "",
                                                            Id = pwew.Id_c
                                                        }
                                                }).OrderBy(item => item.PunktyOpiniuja.Pkt).AsNoTracking().ToListAsync();

        // Group-based and direct entries are merged; each half was sorted by Pkt on its own, so
        // the combined list is not sorted as a whole.
        agendaPointsPersonsOpinou.AddRange(agendaPointsPersonsOpinou2);

        // Responsible-person counterpart built from Id_b 1 links, with no direct-user half and no
        // ordering.
        var agendaPointsPersonsOdpowiedzialni = await (from pwew in _sql.PunktyWewnpowiazane
                                                       from lwg in _sql.LudzieTypyGrupy
                                                       where pwew.Id_b == 1 && agendaPointsCreated.Contains(pwew.Id_a) && lwg.Typy == 1 && pwew.Id_c == lwg.Id
                                                       select new GroupDTO.LudzieTypyPunktyOdpowiedzialniComputed
                                                       {
                                                           PunktyOdpowiedzialni = _sql.Punkty.First(p => p.Id == pwew.Id_a),
                                                           LudzieTypy =
                                                               _sql.PunktyWewnpowiazane
                                                                   .Where(lal => lal.Id_a == pwew.Id_a && lal.Id_b == 1)
                                                                   .Join(_sql.LudzieTypyGrupy, wew => wew.Id_c, grupa => grupa.Id, (wew, grupa) => new
                                                                   {
                                                                       grupa.Ludzie,
                                                                       grupa.Typy,
                                                                       grupa.Nazwa,
                                                                       grupa.Id
                                                                   }).ToList()
                                                       }).AsNoTracking().ToListAsync();

        // Prepare agenda list for expected session
        var agendaPoints = _sql.Punkty.Where(item => item.Porzadek == sessionId && item.Pid == 0).OrderBy(item => item.Zid);

        // Builds one DTO per top-level point, sorted by Zid; attachments, votings and whisperers
        // come from the lists loaded above. For opinions and responsible persons, links with Id_c
        // -1 are ignored, positive Id_c become named categories, and negative Id_c become users
        // with the sign flipped, e.g. -42 gives uid 42, while Id_c 0 lands in neither. order is
        // Pkt rounded down, so 3.7 gives 3, and a missing Pkt gives 0.
        List<SessionResultDTO.AgendaDTO> sessionAgendaList = await agendaPoints.Select(item => new SessionResultDTO.AgendaDTO
        {
            id = item.Id,
            opinions = _sql.Punkty.Where(point => point.Id == item.Id).Select(item => new
            {
                item = _sql.PunktyWewnpowiazane.Where(np => np.Id_c != -1 && np.Id_a == item.Id && np.Id_b == 0).Select(category => new
                {
                    category.Id_c,
                    category.Id_d,
                    category.Id_b
                }).ToList()
            }).AsEnumerable().Select(item => new SessionResultDTO.AgendaDTO.Opinion
            {
                categories = item.item.Where(it => it.Id_c > 0).Select(category => new SessionResultDTO.AgendaDTO.Category
                {
                    cid = category.Id_c,
                    d = category.Id_d,
                    t = category.Id_b,
                    name = _sql.LudzieTypyGrupy.Where(grupa => grupa.Id == category.Id_c).Select(grupa => grupa.Nazwa).FirstOrDefault(),
                }).ToList(),
                users = item.item.Where(it => it.Id_c < 0).Select(category => new SessionResultDTO.AgendaDTO.User
                {
                    uid = -category.Id_c,
                    d = category.Id_d,
                    t = category.Id_b
                }).ToList()
            }).FirstOrDefault(),
            responsible = _sql.Punkty.Where(point => point.Id == item.Id).Select(it2 => new
            {
                item = _sql.PunktyWewnpowiazane.Where(np => np.Id_c != -1 && np.Id_a == it2.Id && np.Id_b == 1).Select(category => new
                {
                    category.Id_c,
                    category.Id_d,
                    category.Id_b
                }).ToList()
            }).AsEnumerable().Select(item => new SessionResultDTO.AgendaDTO.Opinion
            {
                categories = item.item.Where(it => it.Id_c > 0).Select(category => new SessionResultDTO.AgendaDTO.Category
                {
                    cid = category.Id_c,
                    d = category.Id_d,
                    t = category.Id_b,
                    name = _sql.LudzieTypyGrupy.Where(grupa => grupa.Id == category.Id_c).Select(grupa => grupa.Nazwa).FirstOrDefault(),
                }).ToList(),
                users = item.item.Where(it => it.Id_c < 0).Select(category => new SessionResultDTO.AgendaDTO.User
                {
                    uid = -category.Id_c,
                    d = category.Id_d,
                    t = category.Id_b
                }).ToList()
            }).FirstOrDefault(),
            attachments = allAttachments.Where(attachment => attachment.agenda_item_id == item.Id).Select(attachment => new SessionResultDTO.AgendaDTO.AttachmentDTO(attachment, GlobalResources.Session.Session.AttachmentTypes)).ToList(),
            votings = allPointsVotings.Where(item2 => item2.Id == item.Id).ToList(),
            date = item.IddRozpoczecia,
            length = item.Dlugosc,
            fix = null,
            order = (item.Pkt.HasValue ? Convert.ToInt32(Math.Floor(item.Pkt.Value)) : 0),
            description = item.Nazwa,
            notes = item.Notatki,
            whisperers = allWhisperers.Where(item2 => item2.Pid == item.Id).OrderBy(item => item.Czas).Select(item2 => new SessionResultDTO.AgendaDTO.WhispererDTO
            {
                id = item2.Id,
                text = item2.Tresc,
                time = item2.Czas,
                opensession = item2.Kid,
                personname = item2.Logowanie,
                personid = item2.Mowca,
                action = 0
            }).ToList()
        }).ToListAsync();

        // Add children to the main point if exists
        foreach (var agenda in sessionAgendaList.Where(agenda => allSessionPoints.Any(ap => ap.Pid != 0 && ap.Pid == agenda.id)))
            agenda.children = GetChidrenPoints(agenda.id, allSessionPoints, allAttachments, agendaPointsPersonsOpinou, agendaPointsPersonsOdpowiedzialni, allPointsVotings, allWhisperers);

        // Final order is by floored Pkt; OrderBy is stable, so points sharing a value, such as Pkt
        // 2.1 and 2.5 both giving 2, keep their Zid order.
        sessionAgendaList = sessionAgendaList.OrderBy(item => item.order).ToList();

        return sessionAgendaList;
    }

    /// <summary>
    /// Returns the new point ID, a children list that is always null, and an attachment flag and
    /// count that only the first path fills; the second path leaves them false and 0.
    /// </summary>
    private async Task<(int, List<(int oldId, int newId)>?, bool, int)> MakeCopyOfAgendaAsync(UserDTO currentUser, Punkty agenda, AgendaCopiedItemDTO copiedItem, List<int> destinationSessionIds, int order, int parentPointId, bool copyChildren, string basePath, TransactionScope transactionScope, List<AttachmentDTO>? sessionAttachments, List<Wypowiedzi>? sessionSpeeches, List<GroupDTO.LudzieTypyPunktyOpiniujaComputed> sessionOpinions, List<GroupDTO.LudzieTypyPunktyOdpowiedzialniComputed> sessionResponsible, List<ExportedVotingsDTO> sessionVotings, bool newVersionOfCopyPreparation = true)
    {
        int newPointId;
        List<(int oldId, int newId)>? children = null;
        var isAttachmentData = false;
        var attachmentCopied = 0;
        // The default path sends name and duration overrides that fall back to the source point,
        // with duration 0 when both are missing, plus the requested order, topic and place.
        if (newVersionOfCopyPreparation)
        {
            (newPointId, isAttachmentData, attachmentCopied) = await CopyAgendaInternalAsync(currentUser.Lid, new SessionDTO.AgendaDTO
            {
                id = agenda.Id,
                description = copiedItem.Name ?? agenda.Nazwa,
                length = copiedItem.Duration ?? agenda.Dlugosc ?? 0,
                order = order,
                Topic = copiedItem.Topic,
                ResponsiblePlace = copiedItem.ResponsiblePlace
            }, destinationSessionIds, parentPointId, copyChildren, basePath, transactionScope, null, sessionAttachments, sessionSpeeches, sessionOpinions, sessionResponsible, sessionVotings);
        }
        else
        {
            // This path passes the overrides as given, nulls included, with a fresh empty ID map;
            // the order and copyChildren arguments are not passed to it.
            newPointId = await CopyAgendaAsync(agenda.Id, agenda.Porzadek, currentUser.Lid, new Dictionary<int, int>(), parentPointId, copiedItem.Name, copiedItem.Topic, copiedItem.ResponsiblePlace, copiedItem.Duration, true, isAttachmentData);
        }

        return (newPointId, children, isAttachmentData, attachmentCopied);
    }

    /// <summary>
    /// Collects the point IDs that a session's agenda view covers.
    /// </summary>
    private async Task<List<int>> GetAllSessionPointsIdsAsync(int sessionId)
    {
        // This initial list is kept only by the grouped branch; the other branch replaces it.
        var allSessionPointsIds = new List<int>();
        var sessionBasicData = await _sql.Posiedzenia.Where(item => item.PorzadekObrad == sessionId).Select(item => new
        {
            sessions = item.PorzadekObrad,
            grouped = item.Polaczone
        }).FirstOrDefaultAsync();

        // A session with a Polaczone group yields the distinct IDs of all points in that group; an
        // ungrouped session, or a sessionId with no Posiedzenia row, falls back to points whose
        // Porzadek is sessionId, which may be an empty list.
        if (sessionBasicData?.grouped != null)
            allSessionPointsIds.AddRange(await _sql.Punkty.Where(item => item.Polaczone == sessionBasicData.grouped).Select(item => item.Id).Distinct().ToListAsync());
        else
            allSessionPointsIds = await _sql.Punkty.Where(item => item.Porzadek == sessionId).Select(item => item.Id).ToListAsync();
        return allSessionPointsIds;
    }
}
