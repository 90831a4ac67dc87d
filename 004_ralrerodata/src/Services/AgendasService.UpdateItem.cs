/*
 * Updates one agenda item of an open session inside an ambient transaction. It checks that the
 * session matches the caller's Kid and is active and unfinished, then loads the item (never the
 * one with Pid 1) and overwrites its fields from the request. It then replaces the item's
 * responsible and opinion group links and stamps the session's edit time. Failures are logged and
 * rethrown, and nothing commits unless Complete is reached.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.Extensions.Logging;
using System;
using System.Threading.Tasks;
using System.Transactions;

namespace ralrero.data.Services
{
    public sealed partial class AgendasService : BaseService, IAgendasService
    {
        public async Task UpdateAgendaItem(int sessionId, int agendaId, AgendaFormDTO request, UserDTO currentUser)
        {
            // Enabled async flow keeps the ambient transaction attached across the awaits below.
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Aktywny == true && session.Zakonczone == false))
                    {
                        throw new NotFoundException();
                    }
                    if (!await _ralreRoRepository.Punkties.AnyAsync(point => point.Sid == sessionId && point.Id == agendaId && point.Pid != 1))
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }
                    var point = await _ralreRoRepository.Punkties.SingleAsync(point => point.Sid == sessionId && point.Id == agendaId && point.Pid != 1);
                    point.Temat = request.name.CheckSessionPointsCharacters();
                    point.Kolejnosc = request.order.Value;
                    point.Done = (short)(request.is_done == true ? 1 : 0);
                    // Czas is stamped only the first time the item is marked done. Unmarking it
                    // later does not clear it.
                    if (request.is_done != null && request.is_done == true && point.Czas == null)
                    {
                        point.Czas = DateTime.Now;
                    }
                    point.CzasDodania = DateTime.Now;
                    point.Zdjeto = (short)(request.is_taken_off == true ? 1 : 0);
                    point.Wnioskodawca = request.applicant_name;
                    point.Referuje = request.reporter_name;
                    point.Dotyczy = request.description;
                    // Keeps at most 20 characters: a 25-character number keeps characters 0–19.
                    // Null or empty becomes null.
                    point.Numer = !String.IsNullOrEmpty(request.number) ? request.number.Substring(0, request.number.Length > 20 ? 20 : request.number.Length) : null;
                    point.Ukryty = request.is_hidden!.Value;
                    point.Uid = currentUser.Lid;
                    point.ProfilDyskusji = request.disscussion_profile_id;
                    point = await _ralreRoRepository.Punkties.UpdateAsync(point);
                    // Removing before assigning makes the request's group lists replace the stored
                    // links rather than add to them.
                    await RemoveAllResponsibleGroups(point.Id);
                    await AssingResponsibleGroups(point.Id, request.responsible_group_ids);
                    await RemoveAllOpinionGroups(point.Id);
                    await AssingOpinionGroups(point.Id, request.opinion_group_ids);

                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);
                    // Without Complete, disposing the scope rolls back every change above.
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, "UpdateAgendaItem");
                    scope.Dispose();
                    throw;
                }
            }
        }
    }
}
