/*
 * Reads, creates, updates, deletes, copies and signs agenda points (Punkty). Each point belongs to
 * a session (Sesje) through Sid, Pid links it to its parent point, and Pid 0 marks a top-level
 * point. Every method goes through _ralreRoRepository, and most of them accept only points whose
 * session is active and not finished. Update, remove and the two add methods run inside a
 * transaction: either a System.Transactions scope completed as the last step, or a repository
 * transaction committed on success and rolled back on any exception. Copying walks a
 * caller-supplied list of source points, duplicates each one through
 * GetDuplicateAgendaItemsForOtherSession under per-field options, and returns the old-to-new id
 * pairs.
 */
using ralrero.common.Constants;
using ralrero.common.Exceptions;
using ralrero.data.DTOs;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.DegitalSignatures;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Kolejnosc is a point's order number. The add and update methods refuse an order number that
    /// another point already holds, with the scope of that check differing per method as described
    /// at each query.
    /// </summary>
    public sealed class AgendasService : BaseService, IAgendasService
    {
        /// <summary>
        /// Skopiuj pięknki z agendy do innej sesji
        /// </summary>
        /// <param name="new_kid">Id nowej sesji</param>
        /// <param name="sessionId">Id źródłowej sesji</param>
        /// <param name="rootPointId">Id punktu początkowego</param>
        /// <param name="agendaItems">Elementy agendy</param>
        /// <returns>Lista skopiowanych elementów agendy</returns>
        /// <exception cref="NotFoundException"></exception>
        public async Task<List<AgendaCopiedItemDTO>> CopyAgendaItemsToOtherSessionWithMapAsync(int new_kid, 
                                                                                               int sessionId, 
                                                                                               int rootPointId, 
                                                                                               List<Punkty> agendaItems,
                                                                                               CopyAgentItemBetweenSessionPointOptionsDTO options)
        {
            // Przygotuj DTO z mapowaniem starych i nowych identyfikatorów elementów agendy
            List<AgendaCopiedItemDTO> allCopiedItems = new();

            // The session must match both new_kid and sessionId and must be active and not
            // finished. Every copy below is written with Sid = sessionId, so this is the
            // destination session the check protects.
            bool isActualSessionActive = await _ralreRoRepository.Sesjes
                                                                .AnyAsync(session => session.Kid == new_kid &&
                                                                                     session.Id == sessionId &&
                                                                                     session.Aktywny == true &&
                                                                                     session.Zakonczone == false);

            // Raised before anything is added, so a rejected session leaves the repository
            // untouched.
            if (!isActualSessionActive) throw new NotFoundException();

            // Jeżeli mamy elementy agendy do skopiowania, to przystępujemy do procesu kopiowania
            if (agendaItems.Any(item => item.Pid == 0))
            {
                // Skopiuj najważniejszy punkt agendy na same dno i zapamiętaj dane o nowym punkcie
                int maxSessionKpunktu = await _ralreRoRepository.Punkties
                                                               .CountAsync(item => item.Sid == sessionId && 
                                                                                   item.Pid == 0);
                // maxSessionKpunktu counts the destination's existing top-level points, so the
                // copied root lands after them. With 3 top-level points already present, the root
                // gets Kolejnosc 4. It is a count of points, not the largest Kolejnosc in use.
                AgendaCopiedItemDTO copiedMainPoint = new();  
                // Single throws InvalidOperationException if the list holds more than one Pid 0
                // item. The Any check above guarantees there is at least one.
                Punkty mainPoint = agendaItems.Single(agenda => agenda.Pid == 0);
    
                copiedMainPoint.SourceAgendaId = mainPoint.Id;
                // The Id of the entity returned by AddAsync becomes both the destination id of the
                // pair and the parent id of the copied children, so the root must be added before
                // any child is built.
                Punkty copiedMainPointToSedond = await _ralreRoRepository.Punkties.AddAsync(
                    GetDuplicateAgendaItemsForOtherSession(agenda: mainPoint,
                                                           new_sessionId: sessionId,
                                                           new_pidId: 0,
                                                           new_kolejnosc: maxSessionKpunktu + 1,
                                                           options: options));
    
                copiedMainPoint.DestinationAgendaId = copiedMainPointToSedond.Id;
                allCopiedItems.Add(copiedMainPoint);
    
                // Wykonaj kopiowanie podpunktów
                if (options.WithSubpoints == true)
                {
                    // Only direct children of the source root are picked here. Their own children
                    // are handled in the inner loop, and items deeper than grandchildren of the
                    // root are not copied in this branch.
                    List<Punkty> agendaChildItems = agendaItems.Where(agenda => agenda.Pid == copiedMainPoint.SourceAgendaId)
                                                               .ToList();
                   
                    // A child keeps its own Kolejnosc when it is nonzero, and otherwise takes this
                    // counter. The counter advances for every child, whether or not it was used.
                    // Children with Kolejnosc 0, 5 and 0 get 0, 5 and 2.
                    int new_kolejnosc = 0;
                    foreach (var agendaChildItem in agendaChildItems)
                    {
                        AgendaCopiedItemDTO copiedChildPoint = new();
                        copiedChildPoint.SourceAgendaId = agendaChildItem.Id;
    
                        Punkty newCopiedChildPoint = GetDuplicateAgendaItemsForOtherSession(agenda: agendaChildItem,
                                                                                            new_sessionId: sessionId,
                                                                                            new_pidId: copiedMainPointToSedond.Id,
                                                                                            new_kolejnosc: agendaChildItem.Kolejnosc != 0 ? agendaChildItem.Kolejnosc : new_kolejnosc,
                                                                                            options: options);
    
                        // This child copy's Id is used as the parent of the grandchild copies made
                        // below.
                        Punkty childPointDTO = await _ralreRoRepository.Punkties.AddAsync(newCopiedChildPoint);
    
                        // The child pair is recorded before its grandchildren are copied, so in
                        // the result each child precedes its own grandchildren.
                        copiedChildPoint.DestinationAgendaId = childPointDTO.Id;  
                        allCopiedItems.Add(copiedChildPoint);
    
                        // Wykonaj kopiowanie dalszego poziomu punktów podrzędnych
                        List<Punkty> childAgendaChildItems = agendaItems.Where(c => c.Pid == agendaChildItem.Id)
                                                                        .ToList();
    
                        // The same fallback rule as new_kolejnosc, reset to 0 for each child, so
                        // grandchild numbering restarts under every parent.
                        int current_new_kolejnosc = 0;
                        foreach (var childAgendaChildItem in childAgendaChildItems)
                        {
                            // Skopiuj podpunkt elementu
                            AgendaCopiedItemDTO copiedChildAgendaChildItem = new();
                            copiedChildAgendaChildItem.SourceAgendaId = childAgendaChildItem.Id;
    
                            // Wstaw dane dl nowego podpunktu
                            Punkty newChildAgendaChildPoint = GetDuplicateAgendaItemsForOtherSession(agenda: childAgendaChildItem,
                                                                                                     new_sessionId: sessionId,
                                                                                                     new_pidId: childPointDTO.Id,
                                                                                                     new_kolejnosc: childAgendaChildItem.Kolejnosc != 0 ? childAgendaChildItem.Kolejnosc : current_new_kolejnosc,
                                                                                                     options: options);
                            // Zapisz w bazie
                            Punkty childAgendaChildPointDTO = await _ralreRoRepository.Punkties.AddAsync(newChildAgendaChildPoint);
    
                            copiedChildAgendaChildItem.DestinationAgendaId = childAgendaChildPointDTO.Id;
    
                            allCopiedItems.Add(copiedChildAgendaChildItem);
    
                            current_new_kolejnosc++;
                        }
    
                        // Advances even when the child kept its own nonzero Kolejnosc, as in the
                        // worked example above.
                        new_kolejnosc++;
                    }
                } 
            }
            else // Jeżeli w głównej sesji nie ma głównych punktów, to dodaj i pobierz wszystkie podpunkty i ich pod podpunkty
            {
                // Skopiuj najważniejszy punkt agendy na same dno i zapamiętaj dane o nowym punkcie
                AgendaCopiedItemDTO copiedMainPoint = new AgendaCopiedItemDTO();
                // In this branch no item has Pid 0, so the root is the one item whose parent is
                // not in agendaItems. An empty list or several such items throw InvalidOperationException.
                Punkty mainPoint = agendaItems.Single(agenda => !agendaItems.Any(other => other.Id == agenda.Pid));
    
                // Here the root copy also gets Pid 0, so a subtree taken from deeper inside a
                // source agenda becomes a top-level point in the destination session.
                copiedMainPoint.SourceAgendaId = mainPoint.Id;
                // Placement matches the other branch: the new root gets the count of existing
                // top-level points plus one.
                int maxSessionKpunktu = await _ralreRoRepository.Punkties
                                                                .CountAsync(item => item.Sid == sessionId &&
                                                                                    item.Pid == 0);
                Punkty copiedMainPointToSedond = await _ralreRoRepository.Punkties
                                                                        .AddAsync(GetDuplicateAgendaItemsForOtherSession(mainPoint,
                                                                                                                         sessionId,
                                                                                                                         0,
                                                                                                                         maxSessionKpunktu + 1,
                                                                                                                         options));
    
                copiedMainPoint.DestinationAgendaId = copiedMainPointToSedond.Id;
                allCopiedItems.Add(copiedMainPoint);
    
                // Wykonaj kopiowanie podpunktów
                if (options.WithSubpoints == true)
                {
                    // No item has Pid 0 in this branch, so the filter keeps everything except the
                    // root. Every remaining item, whatever its depth in the source, is flattened
                    // directly under the new root.
                    List<Punkty> childAgendaChildItems = agendaItems.Where(agenda => agenda.Pid != 0 && agenda.Id != mainPoint.Id)
                                                                    .ToList();
                    // Unlike the other branch, the test below is Kolejnosc > 0, so negative order
                    // numbers also fall back to the counter. Items with 0, 3 and -1 get 0, 3 and
                    // 2.
                    int new_kolejnosc = 0;
                    // Items are copied in the order the caller's list holds them, which decides
                    // how the fallback counter is handed out.
                    foreach (var childAgendaChildItem in childAgendaChildItems)
                    {
                        // Skopiuj podpunkt elementu
                        AgendaCopiedItemDTO copiedChildAgendaChildItem = new AgendaCopiedItemDTO();
                        copiedChildAgendaChildItem.SourceAgendaId = childAgendaChildItem.Id;
    
                        // Wstaw dane dl nowego podpunktu
                        Punkty newChildAgendaChildPoint = GetDuplicateAgendaItemsForOtherSession(childAgendaChildItem,
                                                                                                 sessionId,
                                                                                                 copiedMainPointToSedond.Id,
                                                                                                 childAgendaChildItem.Kolejnosc > 0 ? childAgendaChildItem.Kolejnosc : new_kolejnosc,
                                                                                                 options);
                        // Zapisz w bazie
                        Punkty childAgendaChildPointDTO = await _ralreRoRepository.Punkties
                                                                                 .AddAsync(newChildAgendaChildPoint);
    
                        copiedChildAgendaChildItem.DestinationAgendaId = childAgendaChildPointDTO.Id;
                        allCopiedItems.Add(copiedChildAgendaChildItem);
    
                        new_kolejnosc++;
                    }
                }
            }

            // Pairs come out in creation order, with the root first. When WithSubpoints is not
            // exactly true (false or null), only the root pair is returned.
            return allCopiedItems;
        }

        /// <summary>
        /// Aktualizuj punkt agendy
        /// </summary>
        /// <param name="request">Dane do aktualizacji punktu agendy</param>
        /// <param name="currentUser">Aktualny użytkownik</param>
        /// <param name="sessionId">Id sesji</param>
        /// <param name="agendaId">Id punktu agendy</param>
        /// <returns>Task</returns>
        /// <exception cref="NotFoundException"></exception>
        /// <exception cref="IncorrectSortedPointsException"></exception>
        public async Task UpdateAgendaItemAsync(AgendaFormDTO request,
                                                UserDTO currentUser,
                                                int sessionId,
                                                int agendaId)
        {
            // The scope is created by GetDefaultAsyncScope. If any exception occurs before
            // Complete, the ambient transaction is rolled back when the scope is disposed, so this
            // method needs no catch block.
            using var scope = new TransactionScepeService().GetDefaultAsyncScope();

            // The point must belong to sessionId, and its session must be active and not finished;
            // otherwise NotFoundException.
            Punkty agendaToUpdate = await _ralreRoRepository.Punkties
                                                          .FirstOrDefaultAsync(item => item.Sid == sessionId && 
                                                                                       item.Id == agendaId && 
                                                                                       item.Sesja.Aktywny == true &&
                                                                                       item.Sesja.Zakonczone == false) 
                                    ?? throw new NotFoundException($"Punktu agendy dla indentyfikatoraru '{agendaId}' nie znaleziono");

                // The first check looks for another top-level point of the same session, excluding
                // request.Id, that already uses the requested Kolejnosc. It runs for every update,
                // including updates of child points.
                Punkty? existMainParentAgendaInMainSession = await _ralreRoRepository.Punkties
                                                                                   .FirstOrDefaultAsync(item => item.Pid == 0 &&
                                                                                                                 item.Sid == agendaToUpdate.Sid &&
                                                                                                                 item.Id != request.Id &&
                                                                                                                 item.Sesja.Aktywny == true &&
                                                                                                                 item.Sesja.Zakonczone == false &&
                                                                                                                 item.Kolejnosc == request.Kolejnosc);

                // This is non-null when the point itself already holds the requested Kolejnosc,
                // meaning its order number is unchanged.
                Punkty? sameItemInChangedSession = await _ralreRoRepository.Punkties
                                                                         .FirstOrDefaultAsync(item => item.Sid == sessionId &&
                                                                                                       item.Id == agendaToUpdate.Id &&
                                                                                                       item.Sesja.Aktywny == true &&
                                                                                                       item.Sesja.Zakonczone == false &&
                                                                                                       item.Kolejnosc == request.Kolejnosc);

                // This finds any other point of the session, at any level, that already holds the
                // requested Kolejnosc.
                Punkty? differentItemInChangedSession = await _ralreRoRepository.Punkties
                                                                              .FirstOrDefaultAsync(item => item.Sid == sessionId &&
                                                                                                            item.Id != agendaToUpdate.Id &&
                                                                                                            item.Sesja.Aktywny == true &&
                                                                                                            item.Sesja.Zakonczone == false &&
                                                                                                            item.Kolejnosc == request.Kolejnosc);

                // A top-level clash fails the update even when the point keeps its current order
                // number.
                if (existMainParentAgendaInMainSession != null) 
                    throw new IncorrectSortedPointsException("Istnieje już taki punkt główny w kolejności dlatego nie można zapisać zmian.");

                // When the order number is unchanged, only the cross-session check below applies.
                // A point keeping its number is therefore not blocked by another point of its own
                // session that shares it.
                if (sameItemInChangedSession != null)
                {
                    // This looks for a top-level point in another session carrying the same Id. A
                    // second query, for a different top-level point in another session with the
                    // requested Kolejnosc, runs only when this one succeeds.
                    Punkty? currentMainParentAgendaInChangedSession = await _ralreRoRepository.Punkties
                                                                                            .FirstOrDefaultAsync(item => item.Pid == 0 &&
                                                                                                                          item.Sid != agendaToUpdate.Sid &&
                                                                                                                          item.Id == agendaToUpdate.Id &&
                                                                                                                          item.Sesja.Aktywny == true &&
                                                                                                                          item.Sesja.Zakonczone == false);

                    Punkty? differentMainParentAgendaInChangedSession = currentMainParentAgendaInChangedSession != null 
                        ? await _ralreRoRepository.Punkties
                                                 .FirstOrDefaultAsync(item => item.Pid == 0 &&
                                                                               item.Sid != agendaToUpdate.Sid &&
                                                                               item.Id != agendaToUpdate.Id &&
                                                                               item.Sesja.Aktywny == true &&
                                                                               item.Sesja.Zakonczone == false &&
                                                                               item.Kolejnosc == request.Kolejnosc) 
                        : null;

                    if (currentMainParentAgendaInChangedSession != null && differentMainParentAgendaInChangedSession != null) // Jeżeli aktualna agenda jest główna to nie mogą istnieć inne główne agendy z taką samą kolejnością
                        throw new IncorrectSortedPointsException("Istnieje już taki punkt agendy dla sesji wybranej dlatego nie można zapisać zmian.");
                }
                else
                {
                    if (differentItemInChangedSession != null) // Jeżeli istnieje punkt agendy o takiej samej kolejności to nie wolno pozwolić na zmianę punktu agendy
                        throw new IncorrectSortedPointsException("Istnieje już taki punkt agendy dla sesji wybranej dlatego nie można zapisać zmian.");
                }

            // Every field below is overwritten from the request, with nothing merged. A null text
            // in the request therefore clears the stored value.
            agendaToUpdate.Sid = sessionId;
            agendaToUpdate.Opiskod = request.Description;
            agendaToUpdate.Przedmiot = request.Subject;
            agendaToUpdate.Skrot = request.Shortcut;
            // A null CompletionDate clears Terminwykonania. Otherwise the value goes through
            // ToStartDateTimeInLocalTime.
            agendaToUpdate.Terminwykonania = request.CompletionDate != null ? request.CompletionDate.Value.ToStartDateTimeInLocalTime() : null;
            agendaToUpdate.Glosujacy = request.VoterSelection == VoterSelectionConstants.YES;
            // Glosowaniejawne is true for PUBLIC and for both SECRET_OPEN_* methods, and the next
            // two flags tell those two apart. For example, SECRET_OPEN_FOR_AUTHORIZED gives true,
            // false, true. Any method outside these three sets all three flags to false.
            agendaToUpdate.Glosowaniejawne = (request.VotingMethod == VotingMethodConstants.PUBLIC ||
                                              request.VotingMethod == VotingMethodConstants.SECRET_OPEN_FOR_PRESENTERS ||
                                              request.VotingMethod == VotingMethodConstants.SECRET_OPEN_FOR_AUTHORIZED) ? true : false;
            agendaToUpdate.Jawneglosowaniadladowolnychuzytkownikow = request.VotingMethod == VotingMethodConstants.SECRET_OPEN_FOR_PRESENTERS;
            agendaToUpdate.Jawneglosowaniadlauprawnionych = request.VotingMethod == VotingMethodConstants.SECRET_OPEN_FOR_AUTHORIZED;
            agendaToUpdate.Omawianyprojektuchwaly = request.SpeakerSelection == SpeakerSelectionConstants.YES;
            agendaToUpdate.Glosowaniepubliczne = request.IsPresentationVisible == PresentationVisibleConstants.YES;
            // Kolejnosc and Pid are taken from the request after the checks above, so an update
            // can also move the point under another parent.
            agendaToUpdate.Kolejnosc = request.Kolejnosc;
            agendaToUpdate.Pid = request.Pid;
            agendaToUpdate.Punkt = request.IsActivePoint == ActivePointConstants.YES;
            agendaToUpdate.Wykreslony = request.IsMarkDisabled == DisabledMarkConstants.YES;

            // The save happens inside the scope and becomes final only once the scope is completed
            // and disposed.
            await _ralreRoRepository.Punkties.UpdateAsync(agendaToUpdate);

            // This must stay the last step, because only a completed scope commits when it is
            // disposed.
            scope.Complete();
        }

        /// <summary>
        /// Usuń punkt agendy
        /// </summary>
        /// <param name="request">Dane do usunięcia elementu agendy</param>
        /// <param name="currentUser">Aktualny użytkownik</param>
        /// <param name="sessionId">Id sesji</param>
        /// <param name="agendaId">Id punktu agendy</param>
        /// <returns>Task</returns>
        /// <exception cref="NotFoundException"></exception>
        public async Task RemoveAgendaItemAsync(AgendaDeleteMarkDTO request,
                                                UserDTO currentUser,
                                                int sessionId,
                                                int agendaId)
        {
            // The repository transaction is released by await using; it is committed on success
            // and rolled back in the catch.
            await using var scope = _ralreRoRepository.OpenTransaction();

            try
            {
                
                // The session flags are compared with != true and != false, so only a session that
                // is explicitly finished or explicitly inactive hides the point.
                var agenda = await _ralreRoRepository.Punkties
                                                    .FirstOrDefaultAsync(item => item.Id == agendaId && item.Sid == sessionId
                                                                                 && item.Sesja.Zakonczone != true && item.Sesja.Aktywny != false);

                if (agenda != null)
                {
                    // The request's Shortcut is written and saved before the row is deleted, both
                    // within the same transaction.
                    agenda.Skrot = request.Shortcut;
                    await _ralreRoRepository.Punkties.UpdateAsync(agenda);
                    // Only this row is deleted here. This method issues no delete for points whose
                    // Pid equals its Id.
                    await _ralreRoRepository.Punkties.DeleteAsync(agenda);
                }
                else
                {
                    // Thrown inside try, so the catch rolls the transaction back before the
                    // exception reaches the caller.
                    throw new NotFoundException($"Punktu agendy dla indentyfikatoraru '{agendaId}' nie znaleziono");
                }

                await scope.CommitAsync();
            }
            catch
            {
                await scope.RollbackAsync();
                // Rethrowing with a bare throw keeps the original exception and stack trace for
                // the caller.
                throw;
            }
        }


        /// <summary>
        /// Dodaj element agendy
        /// </summary>
        /// <param name="request">Zapytanie do dodania pozycji agendy</param>
        /// <param name="currentUser">Aktualny użytkownik</param>
        /// <param name="sessionId">Id sesji</param>
        /// <param name="agendaId">Id punktu agendy</param>
        /// <returns>Task</returns>
        /// <exception cref="NotFoundException"></exception>
        /// <exception cref="IncorrectSortedPointsException"></exception>
        public async Task AddAgendaItemAsync(AgendaFormDTO request,
                                             UserDTO currentUser,
                                             int sessionId,
                                             int agendaId)
        {
            // Same transaction pattern as RemoveAgendaItemAsync: commit at the end of try,
            // rollback and rethrow on any failure.
            await using var scope = _ralreRoRepository.OpenTransaction();

            try
            {
                // Only a new top-level point (Pid 0) is checked against the session's existing
                // top-level points with the same Kolejnosc.
                Punkty? existMainParentAgendaInMainSession = request.Pid == 0 
                                                            ? await _ralreRoRepository.Punkties.FirstOrDefaultAsync(item => item.Pid == 0 &&
                                                                                                                            item.Sid == sessionId &&
                                                                                                                            item.Kolejnosc == request.Kolejnosc &&
                                                                                                                            item.Sesja.Zakonczone != true &&
                                                                                                                            item.Sesja.Aktywny != false) 
                                                            : null;

                // The message reports the clashing Kolejnosc and that value plus one, e.g. 2 and
                // 3, together with the clashing point's Skrot.
                if (existMainParentAgendaInMainSession != null)
                    throw new IncorrectSortedPointsException($"Istnieje już agenda o takiej kolejności: Indeks → {existMainParentAgendaInMainSession.Kolejnosc}, Świadomy indeks: {existMainParentAgendaInMainSession.Kolejnosc + 1}, Skrócona nazwa: {existMainParentAgendaInMainSession.Skrot}");

                // The second check ignores Pid. Any point of the session, at any level, with the
                // same Kolejnosc blocks the add, so a child point also needs an order number
                // unused in the whole session.
                Punkty? existAgendaInMainSession = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(item => item.Sid == sessionId &&
                                                                                                                item.Kolejnosc == request.Kolejnosc &&
                                                                                                                item.Sesja.Zakonczone != true &&
                                                                                                                item.Sesja.Aktywny != false);

                if (existAgendaInMainSession != null)
                    throw new IncorrectSortedPointsException($"Istnieje już agenda o takiej kolejności: Indeks → {existAgendaInMainSession.Kolejnosc}, Świadomy indeks: {existAgendaInMainSession.Kolejnosc + 1}, Skrócona nazwa: {existAgendaInMainSession.Skrot}");

                // AutoMapper builds the entity from the form. Sid is then set to sessionId, so the
                // session given by the caller overrides whatever the mapping produced.
                Punkty agendaModel = AutoMapperConfig.Mapper.Map<AgendaFormDTO, Punkty>(request);
                agendaModel.Sid = sessionId;

                // The new point persists only if CommitAsync below is reached.
                await _ralreRoRepository.Punkties.AddAsync(agendaModel);
                
                await scope.CommitAsync();
            }
            catch
            {
                // Every failure ends up here, including the IncorrectSortedPointsException thrown
                // by the order checks, and is rethrown after rollback.
                await scope.RollbackAsync();
                throw;
            }
        }


        /// <summary>
        /// Dodaj element agendy jako element podrzędny do istniejącego punktu agendy
        /// </summary>
        /// <param name="request">Treść formularza dodania elementu agendy</param>
        /// <param name="currentUser">Autor zmian</param>
        /// <param name="sessionId">Identyfikator sesji</param>
        /// <param name="agendaId">Identyfikator elementu agendy do którego ma zostać przypisany element podrzędny</param>
        /// <returns></returns>
        /// <exception cref="NotFoundException"></exception>
        /// <exception cref="IncorrectSortedPointsException"></exception>
        /// <exception cref="Exception"></exception>
        public async Task AddChildAgendaItemAsync(AgendaFormDTO request,
                                                  UserDTO currentUser,
                                                  int sessionId,
                                                  int agendaId)
        {
            // Same System.Transactions pattern as UpdateAgendaItemAsync: the work counts only if
            // Complete is reached.
            using var scope = new TransactionScepeService().GetDefaultAsyncScope();

            // The parent point must lie in sessionId, in a session that is not explicitly finished
            // or inactive.
            Punkty parentAgendaItem = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(item => item.Id == agendaId && item.Sid == sessionId &&
                                                                                                    item.Sesja.Zakonczone != true && item.Sesja.Aktywny != false);

            // A missing parent stops the method before anything is added.
            if (parentAgendaItem == null) throw new NotFoundException($"Punktu agendy dla indentyfikatoraru '{agendaId}' nie znaleziono");

            Punkty? existChildParentAgendaInMainSession = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(item => item.Id != agendaId &&
                                                                                                                       item.Pid == agendaId &&
                                                                                                                       item.Sid == sessionId &&
                                                                                                                       item.Kolejnosc == request.Kolejnosc &&
                                                                                                                       item.Sesja.Zakonczone != true &&
                                                                                                                       item.Sesja.Aktywny != false);

            // Built by the same mapping as a top-level add, with Sid set to sessionId. The new
            // point's Pid is whatever the mapper takes from the request, so agendaId only selects
            // the parent that must exist.
            Punkty agendaModel = AutoMapperConfig.Mapper.Map<AgendaFormDTO, Punkty>(request);
            agendaModel.Sid = sessionId;

            await _ralreRoRepository.Punkties.AddAsync(agendaModel);
           
            // This is the last step; without it the ambient transaction is rolled back on dispose.
            scope.Complete();
        }


        /// <summary>
        /// Pobierz pojedyńczy element agendy
        /// </summary>
        /// <param name="currentUser">Aktualny użytkownik</param>
        /// <param name="sessionId">Identyfikator sesji</param>
        /// <param name="agendaId">Identyfikator punktu agendy</param>
        /// <returns>Agenda</returns>
        /// <exception cref="NotFoundException"></exception>
        public async Task<AgendaDTO> GetAgendaItemAsync(UserDTO currentUser,
                                                        int sessionId,
                                                        int agendaId)
        {
            // The session is read by id alone, only to supply a file name. A missing session or
            // file gives null.
            Sesje? session = await _ralreRoRepository.Sesjes
                                                    .FirstOrDefaultAsync(_ => _.Id == sessionId);

            // The point itself must lie in a session that is not explicitly finished or inactive;
            // otherwise NotFoundException.
            Punkty agenda = await _ralreRoRepository.Punkties
                                                   .FirstOrDefaultAsync(item => item.Sid == sessionId &&
                                                                                item.Id == agendaId && 
                                                                                item.Sesja.Zakonczone != true &&
                                                                                item.Sesja.Aktywny != false) 
                            ?? throw new NotFoundException($"Punktu agendy dla indentyfikatoraru '{agendaId}' nie znaleziono");

            AgendaDTO agendaDTO = new AgendaDTO(agenda, session?.Plik?.FileName ?? null);

            return agendaDTO;
        }

        /// <summary>
        /// Sprawdź czy dzisiaj jest aktywna sesja, i w zależności od wyniku zwróć listę elementów aktualnej agendy lub dnia poprzedniego
        /// </summary>
        /// <param name="currentUser">Aktualny użytkownik</param>
        /// <param name="isTodayInSession">Czy dzisiaj jest aktywna sesja</param>
        /// <returns>Agenda</returns>
        /// <exception cref="NotFoundException"></exception>
        public async Task<List<AgendaDTO>> GetLatestAgendaForDayItemsAsync(UserDTO currentUser,
                                                                            bool isTodayInSession)
        {
            (DateTime todayStart, DateTime todayEnd) = DateTimeUtils.GetStartAndEndCurrentDay();
            // Points are filtered by Terminwykonania between the start and end of the current day.
            // The third argument is isTodayInSession converted to an int with ToInt32.
            List<Punkty> agenda = await _ralreRoRepository.Punkties
                                                         .GetBetweenTerminWykonania(todayStart,
                                                                                    todayEnd,
                                                                                    isTodayInSession ? true.ToInt32() : false.ToInt32())
                                                         .ToListAsync();

            // Every session is loaded once, so the per-point lookup below runs in memory rather
            // than as one query per point.
            List<Sesje> sessions = await _ralreRoRepository.Sesjes.ToListAsync();

            return agenda
                .MapPoints((sessionId) =>
                {
                    // This yields the matching session's DataRozpoczecia, or null when no loaded
                    // session has that id.
                    string? date = sessions.Where(s => s.Id == sessionId)
                                           .Select(s => s.DataRozpoczecia)
                                           .FirstOrDefault();

                    return date;
                }); 
        }

        /// <summary>
        /// Pobierz element agendy na podstawie identyfikator sesji oraz punktu głównego
        /// <param name="request">Dane do pobrania elementu agendy</param>
        /// <param name="currentUser">Autor zmian</param>
        /// <returns></returns>
        /// <exception cref="NotFoundException"></exception>
        /// </summary>
        public async Task<List<AgendaDTO>> GetAgendaAsync(AgendaRequestDTO request,
                                                          UserDTO currentUserPrincipal)
        {
            // Pobierz aktualną sesję
            Sesje? session = await _ralreRoRepository.Sesjes.FirstOrDefaultAsync(_ => _.Id == request.Id);
            
            // Pobierz wszystkie dostępne punkty agendy
            List<Punkty> agenda = await _ralreRoRepository.Punkties.Where(_ => _.Sid == request.Id && _.Sesja.Zakonczone != true && _.Sesja.Aktywny != false)
                                                                  .ToListAsync();

            // request.Id serves as the session id both for the lookup above and for filtering
            // points. A finished or inactive session yields an empty list, even though the session
            // lookup itself ignores those flags. Every DTO carries the same session file name.
            return agenda.Select(_ => new AgendaDTO(_, session?.Plik?.FileName ?? null)).ToList();
        }

        /// <summary>
        /// Pobierz listę podpisów cyfrowych dla agendy
        /// </summary>
        /// <param name="request"></param>
        /// <param name="currentUser"></param>
        /// <param name="id">Identyfikator sesji dla której ma zostać pobrana lista agendy z podpisami</param>
        /// <returns>Agenda</returns>
        public async Task<List<AgendaDTO>> GetAgendaWithDigitalSignsAsync(AgendaRequestDTO request,
                                                                           UserDTO currentUser,
                                                                           int id)
        {
            // Pobierz wszystkie dostępne punkty agendy
            List<Punkty> agenda = await _ralreRoRepository.Punkties.Where(_ => _.Sid == request.Id && _.Sesja.Zakonczone != true && _.Sesja.Aktywny != false)
                                                                  .ToListAsync();

            // Points come from the session in request.Id. The signer key is null when currentUser
            // is null, and it is passed on to MapPoints as signerUZPublicKey.
            return agenda
                .MapPoints(signerUZPublicKey: currentUser?.SignerPublicKey);
        }

        /// <summary>
        /// Podepisz dane
        /// </summary>
        /// <typeparam name="TRequest"></typeparam>
        /// <param name="request">Dane wymagające podpisania</param>
        /// <param name="currentUserPrincipal">Aktualny użytkownik</param>
        /// <param name="id">Identyfikator sesji</param>
        /// <returns></returns>
        public async Task<VoterSignedData> Sign<TRequest>(TRequest request,
                                                          UserDTO currentUserPrincipal,
                                                          int id)
        {
            // Both a user and a SignerPublicKey are required; otherwise
            // UnauthorizedAccessException is thrown and nothing is loaded.
            if (currentUserPrincipal != null && currentUserPrincipal.SignerPublicKey != null)
            {
                // Pobierz wszystkie dostępne punkty agendy
                List<Punkty> agenda = await _ralreRoRepository.Punkties.Where(_ => _.Sid == id && _.Sesja.Zakonczone != true && _.Sesja.Aktywny != false)
                                                                      .ToListAsync();

                // The session's points, possibly none, are wrapped in MapToAgendaItemSigningModel
                // and signed together with the user's SignerPublicKey.
                return DigitalSignatureService.Sign(new MapToAgendaItemSigningModel(agenda), 
                                                    currentUserPrincipal.SignerPublicKey);
            }
            else
            {
                throw new UnauthorizedAccessException("Brak zdefioniowanego certyfikatu osoby podpisującej. Aby przejść dalej nalezy zdefiniować csr certyfikatu.");
            }
        }

        /// <summary>
        /// Builds a new point for the destination and does not write it to the repository; callers
        /// add the result. Sid, Pid and Kolejnosc always come from the arguments, and Id is left
        /// unset. Each other field is copied only when its option is exactly true. A false or null
        /// option clears the field, to null for the texts and the date and to false for the flags.
        /// </summary>
        private Punkty GetDuplicateAgendaItemsForOtherSession(Punkty agenda, 
                                                              int new_sessionId, 
                                                              int new_pidId, 
                                                              int new_kolejnosc,
                                                              CopyAgentItemBetweenSessionPointOptionsDTO options)
        {
            // For example, with only WithTopic and WithVoter true, the copy keeps Przedmiot and
            // Glosujacy, and every other optional field is null or false.
            Punkty newAgendaItem = new Punkty
            {
                Sid = new_sessionId,
                Opiskod = options.WithDescription == true ? agenda.Opiskod : null,
                Przedmiot = options.WithTopic ==  true ? agenda.Przedmiot : null,
                Skrot = options.WithSymbol == true ? agenda.Skrot : null,
                Terminwykonania = options.WithExecutionDate == true ? agenda.Terminwykonania : null,
                Glosujacy = options.WithVoter == true ? agenda.Glosujacy : false,
                Glosowaniejawne = options.WithVotePublic == true ? agenda.Glosowaniejawne : false,
                Jawneglosowaniadladowolnychuzytkownikow = options.WithVotePublicPresenter == true ? agenda.Jawneglosowaniadladowolnychuzytkownikow : false,
                Jawneglosowaniadlauprawnionych = options.WithVotePublicAuthorized == true ? agenda.Jawneglosowaniadlauprawnionych : false,
                Omawianyprojektuchwaly = options.WithSpeakerVote == true ? agenda.Omawianyprojektuchwaly : false,
                Glosowaniepubliczne = options.WithPublicVote == true ? agenda.Glosowaniepubliczne : false,
                Kolejnosc = new_kolejnosc,
                Pid = new_pidId,
                Punkt = options.WithPoint == true ? agenda.Punkt : false,
                Wykreslony = options.WithDeleted == true ? agenda.Wykreslony : false
            };

            return newAgendaItem;
        }
    }
}
