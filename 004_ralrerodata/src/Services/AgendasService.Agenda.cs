/*
 * Builds one session's agenda as a tree of agenda-item DTOs up to three levels deep. GetAgenda
 * reads all of the session's points in one query. Unless public info is requested, it also loads
 * votings, attachments, statements, exported votings and opinion and responsible groups for every
 * one of those points in bulk. It then walks the in-memory points from the top level (parent id 0)
 * down two child levels, takes each point's share of the bulk lists, and passes it to
 * GetAgendaResponseItem2 to build that point's DTO. Finally it sets each DTO's depth and sorts
 * every level by its order.
 */
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Helpers;
using ralrero.data.Models;
using ralrero.data.Repositories;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Services
{
    public sealed partial class AgendasService : BaseService, IAgendasService
    {

        /// <summary>
        /// Returns the top-level agenda items of the session, each carrying its nested children.
        /// When publicInfo is true, hidden points are left out and every per-point list passed on
        /// is empty, because the bulk queries below run only when publicInfo is false. The database
        /// is queried up front, and the tree is then built from in-memory lists, so the number of
        /// queries does not grow with the number of points; only the GetAgendaResponseItem2 calls
        /// happen per point.
        /// </summary>
        public async Task<List<AgendaDTO>> GetAgenda(int sessionId, UserDTO currentUser, bool publicInfo)
        {

            #region private session rights
            
            // Only a user whose Role is null goes through this check. Any user with a role goes
            // straight on to load the agenda.
            if (currentUser.Role == null)
            {
                // The check passes if the session has even one point whose Pid is 1. The points
                // loaded below skip Pid 1, so such rows never appear in the returned agenda for
                // any user.
                var privateSession = await _ralreRoRepository.Punkties.AnyAsync(point => point.Sid == sessionId && point.Pid == 1);
                if (privateSession)
                {
                    // Returns early with an empty list, so none of the queries below run for this
                    // user.
                    return Enumerable.Empty<AgendaDTO>().ToList();
                }
            }


            #endregion
          


            // This is still an IQueryable, so the optional hidden-point filter is added to the
            // same SQL query before it runs.
            var sessionPoints = _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && point.Pid != 1);

            if(publicInfo)
            {
                // With a hidden parent filtered out, its visible children are dropped too, because
                // children are found only by matching a loaded parent's Id.
                sessionPoints = sessionPoints.Where(x => x.Ukryty == false);
            }

            // AsNoTracking is used because the rows are only read and mapped. Every later tree
            // step filters this one list and does not query the database again.
            List<Punkty> sessionPointsListfrom = await sessionPoints.AsNoTracking().ToListAsync();

            // Top-level points are those with Pid 0. Any other Pid value refers to a parent
            // point's Id.
            var mainSessionPoints = sessionPointsListfrom.Where(point => point.Pid == 0).ToList();
            var allSessionPointsIds = sessionPointsListfrom.Select(x => x.Id).ToList();

            // These start empty so the tree-building code below can filter them the same way
            // whether or not the bulk loads ran.
            List<SessionPointVotingBasicDTO> sessionPointVotings = new();
            List<AttachmentDTO> sessionPointAttachments = new();
            List<Wypowiedzi> sessionPointStatements = new();
            List<ExportedVotingsDTO> shownExportedVotings = new();

            List<LudzieTypyPunktyOpiniujaComputed> sessionPointsOpinions = new();
            List<LudzieTypyPunktyOdpowiedzialniComputed> sessionPointsResponsibles = new();


            if (!(publicInfo))
            {
                // Loads only votings whose status is above Usuniete. The list contains votings for
                // points at every level, and each point's share is picked out later by Pid.
                sessionPointVotings = await _ralreRoRepository.Glosowania
                                                                    .Where(vote => allSessionPointsIds.Contains(vote.Pid.Value) && vote.Status > (short)VotingStatusEnum.Usuniete)
                                                                    .Select(voting => new SessionPointVotingBasicDTO
                                                                    {
                                                                        Id = voting.Id,
                                                                        Pid = voting.Pid,
                                                                        Status = voting.Status,
                                                                        Name = voting.Nazwa.CheckSessionPointsCharacters(),
                                                                        Order = voting.Kolejnosc,
                                                                        AddTime = voting.CzasDodania,
                                                                        Hide = voting.Ukryte,
                                                                        IsPublic = voting.Imienne == 1 ? true : false
                                                                    }).AsNoTracking().ToListAsync();

                // Attachments of type 14 are excluded. For type 6, the display name comes from Roz
                // and the url from Nazwa. Only type 7 gets a description, and the other types get
                // empty strings for both fields. Ordering here is redone per point in the loop
                // below.
                sessionPointAttachments = await _ralreRoRepository.PunktyZalacznikis
                                                                    .Where(attachment => allSessionPointsIds.Contains(attachment.Pid) && attachment.Typ != 14)
                                                                    .OrderBy(attachment => attachment.Kolejnosc)
                                                                    .ThenBy(attachemnt => attachemnt.Czas)
                                                                    .Select(attachment => new AttachmentDTO
                                                                    {
                                                                        id = attachment.Id,
                                                                        agenda_item_id = attachment.Pid,
                                                                        show_in_register = (short?)(attachment.Rejestr == true ? 1 : 0),
                                                                        name =  attachment.Typ != 6 ? attachment.Nazwa : attachment.Roz,
                                                                        Public = (short?)(attachment.Publiczny == true ? 1 : 0),
                                                                        type_id =  attachment.Typ,
                                                                        user_id =   attachment.Uid,
                                                                        url = (attachment.Typ == 6) ? attachment.Nazwa : string.Empty,
                                                                        description = (attachment.Typ == 7) ? attachment.Tresc : string.Empty,
                                                                        order = attachment.Kolejnosc,
                                                                        dateTime = attachment.Czas,
                                                                        visible_for_users = attachment.WidocznyDlaRadnych
                                                                    })
                                                                    .AsNoTracking()
                                                                    .ToListAsync();

                var attachmentsToRemove = sessionPointAttachments.Where(item => !item.show_in_register.HasValue || item.show_in_register == 0).Select(item => item.id).ToHashSet();
                // Only attachments flagged public stay in the list, so non-public attachments
                // never reach any agenda item, even when publicInfo is false.
                sessionPointAttachments = sessionPointAttachments.Where(item => item.Public == 1).ToList();

                // Export rows link a voting to a point of this session. Through them a voting can
                // be shown under a point that is not its own.
                var allexports = await _ralreRoRepository.PunktyUdostepnioneGlosowania
                    .Where(x => x.Sid == sessionId)
                    .AsNoTracking()
                    .ToListAsync();

                if (allexports.Count > 0)
                {
                    var allexportsIds = allexports.Select(x => x.Gid).ToList();

                    // Only finished votings (status Zakonczone) among the exported ids are loaded.
                    // Export rows pointing to any other voting find no match below and are
                    // skipped.
                    var votings = await _ralreRoRepository.Glosowania
                                         .Where(vote => allexportsIds.Contains(vote.Id) && vote.Status == (short)VotingStatusEnum.Zakonczone)
                                         .Select(voting => new ExportedVotingsDTO
                                         {
                                             Id = voting.Id,
                                             OrginalPid = voting.Pid.Value,
                                             Status = voting.Status,
                                             Order = voting.Kolejnosc,
                                             AddTime = voting.CzasDodania,
                                             Hide = voting.Ukryte,
                                             IsPublic = voting.Imienne == 1 ? true : false

                                         }).AsNoTracking().ToListAsync();

                    // Builds one DTO per export row, not per voting, so a voting exported to two
                    // points appears under both.
                    foreach (var p in allexports)
                    {
                        // A linear search over the loaded votings, done once per export row.
                        var exportedvote = votings.Where(x => x.Id == p.Gid).FirstOrDefault();

                        if (exportedvote != null)
                        {
                            // Name and Pid come from the export row, so the voting is shown under
                            // the target point with the name given at export. OrginalPid keeps the
                            // voting's own point. Since the export query filtered on Sid, both
                            // OrginalSid and Sid equal sessionId here.
                            var newExprtedVode = new ExportedVotingsDTO()
                            {
                                Name = p.Nazwa.CheckSessionPointsCharacters(),
                                Pid = p.Pid,
                                OrginalPid = exportedvote.OrginalPid,
                                Status = exportedvote.Status ,
                                AddTime = exportedvote.AddTime,
                                Hide = exportedvote.Hide,
                                Id = exportedvote.Id,
                                IsPublic = exportedvote.IsPublic,
                                Order = exportedvote.Order,
                                OrginalSid = sessionId,
                                ElemId = p.Id,
                                Sid = p.Sid
                            };

                            shownExportedVotings.Add(newExprtedVode);
                        }

                    }
                }

                // Statements for all loaded points come back in one call and are split by Pid when
                // the tree is built.
                sessionPointStatements = await _ralreRoRepository.Wypowiedzi.GetByPoints(allSessionPointsIds);

                // Kid and Lid from the current user are cast to int and passed to both group
                // queries, along with all the point ids.
                sessionPointsOpinions = await _ralreRoRepository.LudzieTypies.OpinionGroupsByAgendaIds(allSessionPointsIds, (int) currentUser.Kid, (int) currentUser.Lid);
                sessionPointsResponsibles = await _ralreRoRepository.LudzieTypies.ResponsibleGroupsByAgendaIds(allSessionPointsIds, (int) currentUser.Kid, (int)currentUser.Lid);


            }

            var mainPointsDtos = new List<AgendaDTO>();

            // Top-level points keep the order of the loaded list here. The final OrderBy on return
            // decides their output order.
            foreach (var mainPoint in mainSessionPoints)
            {

                // Attachments are sorted by their stored order first and by time second, so ties
                // and unnumbered items end up in time order.
                List<AttachmentDTO> attachments = sessionPointAttachments
                                                        .Where(item => item.agenda_item_id == mainPoint.Id)
                                                        .OrderBy(x => x.order)
                                                        .ThenBy(x => x.dateTime)
                                                        .ToList();

                // If any attachment has order 0, the whole list is renumbered from 1 in its sorted
                // order. Because 0 sorts first, orders 0, 0, 2 become 1, 2, 3, with the two zeros
                // numbered by time. Lists with no zero keep their stored numbers, gaps included.
                if (attachments.Any(item => item.order == 0))
                {
                    for (int i = 0; i < attachments.Count; i++)
                    {
                        attachments[i].order = i + 1;
                    }
                }


                // Each argument is this point's share of the bulk lists. Votings are sorted by
                // Order and then AddTime. Statements are mapped to StatementDTO. Exported votings
                // are matched on the export row's Pid, and opinion and responsible groups on their
                // linked point's Pid. All of these are empty when publicInfo is true.
                AgendaDTO mainPointDto = await GetAgendaResponseItem2(mainPoint, currentUser, sessionPointVotings
                                                                                                .Where(voting => voting.Pid == mainPoint.Id)
                                                                                                .OrderBy(voting => voting.Order)
                                                                                                .ThenBy(voting => voting.AddTime)
                                                                                                .ToList(), attachments, sessionPointStatements
                                                                                                .Where(item => item.Pid == mainPoint.Id)
                                                                                                .Select(item => new StatementDTO
                                                                                                {
                                                                                                    Autor = item.Autor,
                                                                                                    Description = item.Tresc,
                                                                                                    Id = item.Id,
                                                                                                    Date = item.Czas
                                                                                                }).ToList(), shownExportedVotings.Where(item => item.Pid == mainPoint.Id).ToList(),

                                                                                                sessionPointsOpinions.Where(item => item.PunktyOpiniuja.Pid == mainPoint.Id).Select(item => item.LudzieTypy.ToGroupDTO()).ToList(),
                                                                                                sessionPointsResponsibles.Where(item => item.PunktyOdpowiedzialni.Pid == mainPoint.Id).Select(item => item.LudzieTypy.ToGroupDTO()).ToList(), false, publicInfo);
                // Depth is set here after the DTO is built, with 0 for top-level points, 1 for
                // their children and 2 for grandchildren.
                mainPointDto.depth = 0;

                // Second-level points are those whose Pid equals this top-level point's Id. A
                // point whose Pid names no loaded point never appears in the tree.
                List<Punkty> childrenPoints = sessionPointsListfrom.Where(point => point.Pid == mainPoint.Id).ToList();

                foreach (var childrenPoint in childrenPoints)
                {




                    // Attachment order is handled the same way as for top-level points.
                    List<AttachmentDTO> children2Attachments = sessionPointAttachments
                                                                    .Where(item => item.agenda_item_id == childrenPoint.Id)
                                                                    .OrderBy(x => x.order)
                                                                    .ThenBy(x => x.dateTime)
                                                                    .ToList();

                    if (children2Attachments.Any(item => item.order == 0))
                    {
                        for (int i = 0; i < children2Attachments.Count; i++)
                        {
                            children2Attachments[i].order = i + 1;
                        }
                    }


                    // The same per-point slicing as for the top-level item, keyed on the child
                    // point's Id.
                    AgendaDTO childrenPointDto = await GetAgendaResponseItem2(childrenPoint, currentUser, sessionPointVotings
                                                                                                                    .Where(item => item.Pid == childrenPoint.Id)
                                                                                                                    .OrderBy(voting => voting.Order)
                                                                                                                    .ThenBy(voting => voting.AddTime).ToList(),
                                                                                                                    children2Attachments,
                                                                                                                    sessionPointStatements.Where(item => item.Pid == childrenPoint.Id).Select(item => new StatementDTO
                                                                                                                    {
                                                                                                                        Autor = item.Autor,
                                                                                                                        Description = item.Tresc,
                                                                                                                        Id = item.Id,
                                                                                                                        Date = item.Czas
                                                                                                                    }).ToList(), shownExportedVotings.Where(item => item.Pid == childrenPoint.Id).ToList(),

                                                                                                                    sessionPointsOpinions.Where(item => item.PunktyOpiniuja.Pid == childrenPoint.Id).Select(item => item.LudzieTypy.ToGroupDTO()).ToList(),
                                                                                                                    sessionPointsResponsibles.Where(item => item.PunktyOdpowiedzialni.Pid == childrenPoint.Id).Select(item => item.LudzieTypy.ToGroupDTO()).ToList(), false, publicInfo);
                    childrenPointDto.depth = 1;
                    // Whatever children list the helper returned is replaced with a new list, so
                    // only the grandchildren added below end up under this child.
                    childrenPointDto.children = new List<AgendaDTO>();

                    // This is the deepest level walked. Points whose parent is a depth-2 point are
                    // never added to the tree.
                    foreach (Punkty childrenPointLevel2 in sessionPointsListfrom.Where(point => point.Pid == childrenPoint.Id).ToList())
                    {



                        List<AttachmentDTO> children3Attachments = sessionPointAttachments
                                                                    .Where(x => x.agenda_item_id == childrenPointLevel2.Id)
                                                                    .OrderBy(x => x.order)
                                                                    .ThenBy(x => x.dateTime)
                                                                    .ToList();

                        // If any grandchild attachment has order 0, the list is renumbered from 1,
                        // as at the other levels.
                        if (children3Attachments.Any(item => item.order == 0))
                        {
                            for (int i = 0; i < children3Attachments.Count; i++)
                            {
                                children3Attachments[i].order = i + 1;
                            }
                        }

                        // Builds the grandchild DTO from its own slices of the bulk lists. Its
                        // children list is left as the helper returns it.
                        AgendaDTO childrenPointLevel2Dto = await GetAgendaResponseItem2(childrenPointLevel2, currentUser, sessionPointVotings.Where(item => item.Pid == childrenPointLevel2.Id).OrderBy(voting => voting.Order)
                                                                                                                                                                                                            .ThenBy(voting => voting.AddTime).ToList(), children3Attachments,
                                                                                                                                                                                                            sessionPointStatements.Where(item => item.Pid == childrenPointLevel2.Id).Select(item => new StatementDTO
                                                                                                                                                                                                            {
                                                                                                                                                                                                                Autor = item.Autor,
                                                                                                                                                                                                                Description = item.Tresc,
                                                                                                                                                                                                                Id = item.Id,
                                                                                                                                                                                                                Date = item.Czas
                                                                                                                                                                                                            }).ToList(), shownExportedVotings.Where(item => item.Pid == childrenPointLevel2.Id).ToList(),
                                                                                                                sessionPointsOpinions.Where(item => item.PunktyOpiniuja.Pid == childrenPointLevel2.Id).Select(item => item.LudzieTypy.ToGroupDTO()).ToList(),
                                                                                                                sessionPointsResponsibles.Where(item => item.PunktyOdpowiedzialni.Pid == childrenPointLevel2.Id).Select(item => item.LudzieTypy.ToGroupDTO()).ToList(), false, publicInfo);


                        childrenPointLevel2Dto.depth = 2;
                        childrenPointDto.children.Add(childrenPointLevel2Dto);
                    }

                    // The list was assigned just above, so the grandchildren are always sorted by
                    // order here.
                    if (childrenPointDto.children != null)
                    {
                        childrenPointDto.children = childrenPointDto.children.OrderBy(x => x.order).ToList();
                    }

                    // This Add requires GetAgendaResponseItem2 to have returned a top-level DTO
                    // whose children list is not null.
                    mainPointDto.children.Add(childrenPointDto);

                }

                if (mainPointDto.children != null)
                {
                    // Second-level items are sorted by their order once all of them have been
                    // added.
                    mainPointDto.children = mainPointDto.children.OrderBy(x => x.order).ToList();
                }

                mainPointsDtos.Add(mainPointDto);

            }

          

            // The top-level items are sorted by order last, after every subtree is complete.
            return mainPointsDtos.OrderBy(x => x.order).ToList();

        }
    }
}
