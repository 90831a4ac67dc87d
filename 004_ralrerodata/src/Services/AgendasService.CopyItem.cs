/*
 * Duplicates an agenda point together with up to two levels of nested points inside the same
 * session, all within one ambient transaction. It first checks that the session belongs to the
 * user's Kid and is still open, then loads the point and its descendants into memory. Copies are
 * added parent-first so each child can reference its new parent's Id. Every pair of source Id and
 * new Id goes into one list, which the voting, notes, attachments and statements services use to
 * copy related data before the session edit time is updated and the scope completed.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Enums;
using ralrero.data.Helpers;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using FluentValidation;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Storage;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Transactions;

namespace ralrero.data.Services
{
    public sealed partial class AgendasService : BaseService, IAgendasService
    {
        public async Task CopyAgendaItem(string basePath, int sessionId, int pointId, int positionId, UserDTO? currentUser)
        {
            // Enabled lets the ambient transaction flow across the awaits below, so repository and
            // service calls that enlist in it roll back unless Complete is reached.
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // The session must match the user's Kid, be active and not finished; otherwise a
                // NotFoundException stops the copy before any point is read.
                var isAvailable = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid
                && session.Id == sessionId
                && session.Aktywny == true
                && session.Zakonczone == false);
                if (!isAvailable)
                {
                    throw new NotFoundException();
                }

                // pointId may name a point in this session or only be the parent of points in it;
                // the else branch below handles the second case.
                var isExists = await _ralreRoRepository.Punkties.AnyAsync(point =>
                    point.Sid == sessionId
                    && (point.Id == pointId || point.Pid == pointId)
                    );
                if (!isExists)
                {
                    throw new NotFoundException("Brak wskazanego punktu");
                }

                // First level: the Id of the point itself plus the Ids of its direct children.
                var pointsId = await _ralreRoRepository.Punkties
                                        .Where(point => point.Sid == sessionId
                                                     && (point.Id == pointId || point.Pid == pointId)
                                               )
                                        .Select(point => point.Id)
                                        .ToListAsync();

                // Widens by one more level to anything whose Id or Pid is in pointsId, that is the
                // point, its children and their children; deeper levels are not loaded. Example:
                // with point 10, child 11 and grandchild 12, pointsId is {10, 11} and points holds
                // 10, 11 and 12.
                var points = await _ralreRoRepository.Punkties
                    .Where(point =>
                        point.Sid == sessionId
                        && (pointsId.Contains(point.Id) || pointsId.Contains(point.Pid))
                        ).ToListAsync();

                // Source and new Id pairs in the order the copies are added, passed to every copy
                // service at the end.
                var mainAgendaCopiedItems = new List<AgendaCopiedItemDTO>();
                // When the point itself is in the session, its copy becomes a top-level item
                // (parent 0) placed at positionId.
                if (points.Any(point => point.Id == pointId))
                {
                    var agendaItem = new AgendaCopiedItemDTO();
                    var parentPoint = points.Single(point => point.Id == pointId);
                    agendaItem.SourceAgendaId = parentPoint.Id;
                    // The parent copy is added before its children so duplicatedAgendaItem.Id can
                    // be passed to them as their parent Id.
                    var duplicatedAgendaItem = await _ralreRoRepository.Punkties.AddAsync(GetDuplicateAgendaItems(parentPoint, sessionId, 0, positionId));
                    agendaItem.DestinationAgendaId = duplicatedAgendaItem.Id;
                    mainAgendaCopiedItems.Add(agendaItem);

                    var childPoints = points.Where(point => point.Pid == pointId).ToList();
                    int innerOrderNumber = 0;
                    foreach (var childPoint in childPoints)
                    {
                        var copiedChildPoint = new AgendaCopiedItemDTO();
                        copiedChildPoint.SourceAgendaId = childPoint.Id;
                        // A nonzero Kolejnosc is kept, and a zero falls back to the child's loop
                        // index. Example: children with Kolejnosc 0, 5 and 0 get orders 0, 5 and
                        // 2.
                        var duplicatedChildPoint = await _ralreRoRepository.Punkties.AddAsync(GetDuplicateAgendaItems(childPoint, sessionId, duplicatedAgendaItem.Id, childPoint.Kolejnosc != 0 ? childPoint.Kolejnosc : innerOrderNumber));
                        copiedChildPoint.DestinationAgendaId = duplicatedChildPoint.Id;
                        mainAgendaCopiedItems.Add(copiedChildPoint);

                        // Grandchildren of the copied point, attached to the new child copy and
                        // ordered by the same rule.
                        var mainAgendaItemPoints = points.Where(point => point.Pid == childPoint.Id).ToList();
                        int innerOrderNumber2 = 0;
                        foreach (var agenda in mainAgendaItemPoints)
                        {
                            var copiedMainPoint = new AgendaCopiedItemDTO();
                            copiedMainPoint.SourceAgendaId = agenda.Id;
                            var duplicatedMainPoint = await _ralreRoRepository.Punkties.AddAsync(GetDuplicateAgendaItems(agenda, sessionId, duplicatedChildPoint.Id, agenda.Kolejnosc != 0 ? agenda.Kolejnosc : innerOrderNumber2));
                            copiedMainPoint.DestinationAgendaId = duplicatedMainPoint.Id;
                            mainAgendaCopiedItems.Add(copiedMainPoint);
                            innerOrderNumber2++;
                        }
                        innerOrderNumber++;
                    }
                }
                else
                {
                    // Otherwise pointId is only a parent here, and exactly one loaded point must
                    // have it as Pid, or Single throws and the catch logs and rethrows.
                    var childPoint = points.Single(point => point.Pid == pointId);

                    var copiedMainPoint = new AgendaCopiedItemDTO();
                    copiedMainPoint.SourceAgendaId = childPoint.Id;
                    // Counts all points under the same parent, with no session filter, and uses
                    // that count as the order when the source Kolejnosc is zero. Example: a parent
                    // with three points gives order 3.
                    int maxOrderInParentAgendaPoints = await _ralreRoRepository.Punkties.CountAsync(x => x.Pid == childPoint.Pid);
                    // The copy keeps the source's Pid, so it sits beside the original under
                    // pointId.
                    var duplicatedChildPoint = await _ralreRoRepository.Punkties.AddAsync(GetDuplicateAgendaItems(childPoint, sessionId, childPoint.Pid, childPoint.Kolejnosc != 0 ? childPoint.Kolejnosc : maxOrderInParentAgendaPoints));
                    copiedMainPoint.DestinationAgendaId = duplicatedChildPoint.Id;
                    mainAgendaCopiedItems.Add(copiedMainPoint);

                    var childAgendaPoints = points.Where(point => point.Pid == childPoint.Id).ToList();
                    int innerOrderNumber = 0;
                    foreach (var agenda in childAgendaPoints)
                    {
                        var agendaItemPoint = new AgendaCopiedItemDTO();
                        agendaItemPoint.SourceAgendaId = agenda.Id;
                        // Only a positive Kolejnosc is kept here, so a negative value also falls
                        // back to the loop index, unlike the != 0 checks above.
                        var duplicatedAgendaItemPoint = await _ralreRoRepository.Punkties.AddAsync(GetDuplicateAgendaItems(agenda, sessionId, duplicatedChildPoint.Id, agenda.Kolejnosc > 0 ? agenda.Kolejnosc : innerOrderNumber));
                        agendaItemPoint.DestinationAgendaId = duplicatedAgendaItemPoint.Id;
                        mainAgendaCopiedItems.Add(agendaItemPoint);
                        innerOrderNumber++;
                    }
                }

                // Each service gets the whole mapping list, so related data for every duplicated
                // point is copied in one call per service.
                await _voting.CopyVotings(mainAgendaCopiedItems, sessionId, currentUser, CopyElementType.CopyPointInTheSameSession);
                await _notes.CopyNotes(mainAgendaCopiedItems, sessionId, currentUser);
                await _repository.CopyAttachments(basePath, mainAgendaCopiedItems, sessionId, currentUser);
                await _statement.CopyStatements(mainAgendaCopiedItems, sessionId, currentUser);
                await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);

                // Marks the scope to commit when the using disposes it; an exception before this
                // line leaves it uncompleted.
                transaction.Complete();
            }
            catch (Exception ex)
            {
                // Disposing without Complete rolls the transaction back, and throw; rethrows the
                // original exception with its stack trace.
                _logger.LogError(ex, "CopyAgendaItem");
                transaction.Dispose();
                throw;
            }
        }
    }
}
