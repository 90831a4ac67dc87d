/*
 * Builds the public agenda of one session as a tree of AgendaDTO items up to three levels deep.
 * GetUsersAgenda loads the session's unhidden points once. It then bulk-loads finished, unhidden
 * votings, attachments that are public and visible to users, and the session's
 * PunktyUdostepnioneGlosowania rows into in-memory lists. Next it walks root points (Pid 0), their
 * children and grandchildren, filters those lists for each point and passes each slice to
 * GetAgendaResponseItemForPublicInfo. After each call it sets depth, and it sorts every level by
 * order before attaching it.
 */
using DocumentFormat.OpenXml.Office2010.PowerPoint;
using ralrero.common.Helpers;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.Data.SqlClient;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Threading.Tasks;

namespace ralrero.data.Services
{
    public sealed partial class AgendasService : BaseService, IAgendasService
    {
        #region GetUsersAgenda
        /// <summary>
        /// Returns an empty list rather than null when the session has no matching points.
        /// </summary>
        public async Task<List<AgendaDTO>> GetUsersAgenda(int sessionId)
        {
            // This existence check also counts hidden points, so a session whose points are all
            // hidden passes it and still ends with an empty list.
            var publicPointsInSession = await _ralreRoRepository.Punkties.AnyAsync(point =>
                point.Sid == sessionId && point.Pid != 1);
            if (!publicPointsInSession)
                return Enumerable.Empty<AgendaDTO>().ToList();

            // Tracking is disabled because the entities are only read and mapped, never saved.
            var agendasPoints = await _ralreRoRepository.Punkties.Where(point =>
                point.Sid == sessionId && point.Pid != 1 && point.Ukryty == false).AsNoTracking().ToListAsync();

            var agendas = new List<AgendaDTO>();

            // The IDs of the unhidden points scope the voting and attachment queries below, so
            // items tied to hidden points are never loaded.
            var allSessionPointsIds = agendasPoints.Select(x => x.Id).ToList();

            var votings = new List<SessionPointVotingBasicDTO>();
            var attachments = new List<AttachmentDTO>();
            var exportedvotings = new List<ExportedVotingsDTO>();

            // Only finished (Zakonczone), unhidden votings are kept, and IsPublic is true only
            // when Imienne equals 1.
            votings = await _ralreRoRepository.Glosowania.Where(vote =>
               allSessionPointsIds.Contains(vote.Pid.Value) && vote.Status == (short)VotingStatusEnum.Zakonczone && vote.Ukryte == false
            ).AsNoTracking().Select(voting => new SessionPointVotingBasicDTO
            {
                Id = voting.Id,
                Pid = voting.Pid,
                Status = voting.Status,
                Name = voting.Nazwa.CheckSessionPointsCharacters(),
                Order = voting.Kolejnosc,
                AddTime = voting.CzasDodania,
                Hide = voting.Ukryte,
                IsPublic = voting.Imienne == 1 ? true : false
            }).ToListAsync();

            // For type 6 the displayed name comes from Roz and the url from Nazwa. Other types use
            // Nazwa as the name and get an empty url. The description carries Tresc only for the
            // types named in its condition.
            attachments = await _ralreRoRepository.PunktyZalacznikis.Where(
                 attachment => allSessionPointsIds.Contains(attachment.Pid) && attachment.Publiczny == true
            && attachment.WidocznyDlaRadnych == true && attachment.Typ != 7)
                .AsNoTracking().OrderBy(attachment => attachment.Kolejnosc).ThenBy(attachment => attachment.Czas).Select(attachment => new AttachmentDTO
                {
                    id = attachment.Id,
                    agenda_item_id = attachment.Pid,
                    show_in_register = (short?)(attachment.Rejestr.Value ? 1 : 0),
                    name = attachment.Typ != 6 ? attachment.Nazwa : attachment.Roz,
                    Public = (short?)(attachment.Publiczny.Value ? 1 : 0),
                    type_id = attachment.Typ,
                    user_id = attachment.Uid,
                    url = attachment.Typ == 6 ? attachment.Nazwa : string.Empty,
                    description = attachment.Typ == 7 || attachment.Typ == 14 ? attachment.Tresc : string.Empty,
                    order = attachment.Kolejnosc,
                    dateTime = attachment.Czas,
                    visible_for_users = attachment.WidocznyDlaRadnych
                }).ToListAsync();

            // These rows attach existing votings to points under their own names; the votings are
            // fetched separately by Gid.
            var exports = await _ralreRoRepository.PunktyUdostepnioneGlosowania.Where(x => x.Sid == sessionId).ToListAsync();
            if (exports.Count > 0)
            {
                var allexportsIds = exports.Select(x => x.Gid).ToList();
                // The source votings get the same finished-and-unhidden filter as the session's
                // own votings, so a row pointing at an unfinished or hidden voting is dropped
                // below.
                var sourceVotings = await _ralreRoRepository.Glosowania.Where(
                            vote =>
                            allexportsIds.Contains(vote.Id) && vote.Status == (short)VotingStatusEnum.Zakonczone && vote.Ukryte == false).AsNoTracking().Select(voting => new ExportedVotingsDTO
                            {
                                Id = voting.Id,
                                OrginalPid = voting.Pid.Value,
                                Status = voting.Status,
                                Order = voting.Kolejnosc,
                                AddTime = voting.CzasDodania,
                                Hide = voting.Ukryte,
                                IsPublic = voting.Imienne == 1 ? true : false
                            }).ToListAsync();

                foreach (var p in exports)
                {
                    // A null match means the referenced voting failed that filter, and the row is
                    // skipped.
                    var expvot = sourceVotings.Where(x => x.Id == p.Gid).FirstOrDefault();
                    if (expvot != null)
                    {
                        // Name and Pid come from the row, so the voting appears under the row's
                        // point. OrginalPid keeps the voting's own point, and ElemId keeps the
                        // row's Id.
                        var exptemp = new ExportedVotingsDTO
                        {
                            Name = p.Nazwa.CheckSessionPointsCharacters(),
                            Pid = p.Pid,
                            OrginalPid = expvot.OrginalPid,
                            Status = expvot.Status,
                            AddTime = expvot.AddTime,
                            Hide = expvot.Hide,
                            Id = expvot.Id,
                            IsPublic = expvot.IsPublic,
                            Order = expvot.Order,
                            OrginalSid = sessionId,
                            ElemId = p.Id,
                            Sid = p.Sid
                        };
                        exportedvotings.Add(exptemp);
                    }
                }
            }

            // Only points with Pid 0 start a branch, so a point whose parent is hidden or absent
            // is never reached.
            foreach (var mainPoint in agendasPoints.Where(point => point.Pid == 0))
            {
                // The attachment DTOs are shared objects, so renumbering them here changes the
                // same instances held in the attachments list.
                var attachmentsMain = attachments.Where(x => x.agenda_item_id.HasValue && x.agenda_item_id.Value.Equals(mainPoint.Id)).OrderBy(x => x.order).ThenBy(x => x.dateTime).ToList();
                // When any order is 0, the whole slice is renumbered 1..n in its sorted order. For
                // example, orders 0, 0, 2 with rising times become 1, 2, 3.
                if (attachmentsMain.Any(item => item.order == 0))
                {
                    for (int i = 0; i < attachmentsMain.Count; i++)
                    {
                        attachmentsMain[i].order = i + 1;
                    }
                }

                // Each point's votings are sorted by Order, then AddTime. Calls are awaited one at
                // a time, one per point.
                var mainItem = await GetAgendaResponseItemForPublicInfo(mainPoint, votings.Where(item => item.Pid.HasValue && item.Pid.Value.Equals(mainPoint.Id)).OrderBy(voting => voting.Order).ThenBy(voting => voting.AddTime).ToList(), attachmentsMain, exportedvotings.Where(item => item.Pid.HasValue && item.Pid.Value.Equals(mainPoint.Id)).ToList());
                // depth is set after the call, so any value the helper put there is overwritten.
                mainItem.depth = 0;

                // Children are matched by parent Id; rows with Pid 1 were already excluded by the
                // first query.
                var point2List = agendasPoints.Where(w => w.Pid.Equals(mainPoint.Id)).ToList();

                foreach (var childrenPoint in point2List)
                {
                    var attachmentsChildren = attachments.Where(x => x.agenda_item_id.HasValue && x.agenda_item_id.Value.Equals(childrenPoint.Id)).OrderBy(x => x.order).ThenBy(x => x.dateTime).ToList();
                    if (attachmentsChildren.Any(item => item.order == 0))
                    {
                        for (int i = 0; i < attachmentsChildren.Count; i++)
                        {
                            attachmentsChildren[i].order = i + 1;
                        }
                    }

                    var childItem = await GetAgendaResponseItemForPublicInfo(childrenPoint, votings.Where(item => item.Pid.HasValue && item.Pid.Value.Equals(childrenPoint.Id)).OrderBy(voting => voting.Order).ThenBy(voting => voting.AddTime).ToList(), attachmentsChildren, exportedvotings.Where(item => item.Pid.HasValue && item.Pid.Value.Equals(childrenPoint.Id)).ToList());
                    childItem.depth = 1;
                    // The child's list is replaced, so any children the helper set are discarded
                    // before the grandchildren are added.
                    childItem.children = new List<AgendaDTO>();

                    // Grandchildren are the deepest level read; points nested below them do not
                    // appear in the result.
                    var point3List = agendasPoints.Where(w => w.Pid.Equals(childrenPoint.Id)).ToList();

                    foreach (var childrenPointLevel2 in point3List)
                    {
                        var attachmentsChildrenLvl2 = attachments.Where(x => x.agenda_item_id.HasValue && x.agenda_item_id.Value.Equals(childrenPointLevel2.Id)).OrderBy(x => x.order).ThenBy(x => x.dateTime).ToList();
                        if (attachmentsChildrenLvl2.Any(item => item.order == 0))
                        {
                            for (int i = 0; i < attachmentsChildrenLvl2.Count; i++)
                            {
                                attachmentsChildrenLvl2[i].order = i + 1;
                            }
                        }
                        // Grandchild items get no children list here; whatever the helper returns
                        // is left as is.
                        var childItemLvl2 = await GetAgendaResponseItemForPublicInfo(childrenPointLevel2, votings.Where(item => item.Pid.HasValue && item.Pid.Value.Equals(childrenPointLevel2.Id)).OrderBy(voting => voting.Order).ThenBy(voting => voting.AddTime).ToList(), attachmentsChildrenLvl2, exportedvotings.Where(item => item.Pid.HasValue && item.Pid.Value.Equals(childrenPointLevel2.Id)).ToList());
                        childItemLvl2.depth = 2;
                        childItem.children.Add(childItemLvl2);
                    }
                    if (childItem.children != null)
                    {
                        // Sorting happens after all grandchildren are added, so the order values
                        // the helper set decide their position.
                        childItem.children = childItem.children.OrderBy(x => x.order).ToList();
                    }
                    mainItem.children.Add(childItem);
                }
                if (mainItem.children != null)
                {
                    // Children of a root are sorted the same way once all of them are added.
                    mainItem.children = mainItem.children.OrderBy(x => x.order).ToList();
                }
                agendas.Add(mainItem);
            }

            // Roots are sorted last, by the order value on each built item.
            return agendas.OrderBy(x => x.order).ToList();
        }
        #endregion
    }
}
