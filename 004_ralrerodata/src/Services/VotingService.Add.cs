/*
 * Creates voting items for a session point inside an ambient transaction. Both methods first
 * require a session matching the request's sid that belongs to the user's Kid and is neither a
 * template nor finished. They then fill a Glosowanium record with defaults, save it, attach groups
 * and answers, and update the session's edit time through the point. AddMultipleVotings turns the
 * request name into several points and reuses one entity object for all of them, while AddVoting
 * saves a single record and returns a DTO built from it. Errors are logged and rethrown without
 * completing the scope, so nothing is committed.
 */
using System.Linq.Expressions;
using System.Transactions;
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Helpers;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

public sealed partial class VotingService : BaseService, IVotingService
{
    /// <summary>
    /// Adds one voting for each point that GetVotingsFromRequest takes from the request name, all
    /// in one transaction.
    /// </summary>
    public async Task AddMultipleVotings(AddMultipleVotingsDTO votingDTO, UserDTO currentUser, int pid)
    {
        // The Enabled flow option lets the ambient transaction follow the code across await
        // continuations, so the repository calls after each await still join it.
        using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
        try
        {
            var sessionExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == votingDTO.VotingGlobal.sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false);

            if(!sessionExists) throw new NotFoundException("Cannot find session");

            // New items are ordered after the votings the point already has: with 4 existing,
            // three new points get Kolejnosc 5, 6 and 7.
            var sessionPointsCouner = await _ralreRoRepository.Glosowania.CountAsync(item => item.Pid == pid);

            // One object serves as the template; name, order, codes and add time are set again for
            // each point in the loop. The is_public_voting, is_application and is_special_voting
            // flags must be non-null, because .Value on a null one throws
            // InvalidOperationException and rolls the work back.
            var votingForUpload = new Glosowanium
            {
                SprawdzenieObecnosci = votingDTO.VotingGlobal.check_presence ?? false,
                Status = (short)VotingStatusEnum.Dodane,
                CzasRozpoczecia = null,
                CzasZapisu = null,
                Wywoluje = null,
                Genesis = null,
                GenesisData = null,
                ImportId = null,
                GenesisUpdateTime = null,
                Pid = pid,
                Tryb = (byte?)votingDTO.VotingGlobal.selected ?? 1, // 1 - global voting, 2 - zi-pe
                Imienne = (short)(votingDTO.VotingGlobal.is_public_voting.Value ? 1 : 0),
                Dic = false,
                Wniosek = (short)(votingDTO.VotingGlobal.is_application.Value ? 1 : 0),
                MaxOdpowiedzi = votingDTO.VotingGlobal.max ?? 1,
                MinOdpowiedzi = votingDTO.VotingGlobal.min ?? 0,
                Uid = currentUser.Lid,
                Kworum = votingDTO.VotingGlobal.kworum ?? 0,
                Gtyp = votingDTO.VotingGlobal.is_special_voting.Value ? (short)4 : (short)3,
                Jawne = (short)(votingDTO.VotingGlobal.is_public_voting.Value ? 1 : 0),
                Pin = votingDTO.VotingGlobal.pinCode ?? null,
                Ukryte = votingDTO.VotingGlobal.hide,
            };

            var votingPoints = GetVotingsFromRequest(votingDTO.Name);

            var pointCounter = 1;

            foreach (var point in votingPoints)
            {
                // A null result from the character check falls back to the default name
                // "Głosowanie".
                votingForUpload.Nazwa = point.CheckSessionPointsCharacters() ?? "Głosowanie";
                votingForUpload.Kolejnosc = sessionPointsCouner + pointCounter;
                votingForUpload.Wkod = StringExtenstions.GenerateCode(8);
                votingForUpload.Kod = StringExtenstions.GenerateCode(15);
                votingForUpload.CzasDodania = DateTime.Now;
                pointCounter++;

                var addedVoting = await _ralreRoRepository.Glosowania.AddAsync(votingForUpload);

                // The returned entity replaces the local, so the calls below use the Id it
                // carries.
                votingForUpload = addedVoting;

                await AssignGroupsToVotting(votingDTO.VotingGlobal.selected_groups, votingForUpload.Id);

                // Any mode other than 1 writes a fixed three-line answer list into the request
                // DTO. The list then stays in place for every later point in the loop.
                if (votingForUpload.Tryb != 1)
                {
                    votingDTO.VotingGlobal.description = "ZA\r\nPRZECIW\r\nWSTRZYMUJĘ SIĘ";
                }

                await AddVotingAnswers(votingDTO.VotingGlobal.description, votingForUpload.Id, votingForUpload.SprawdzenieObecnosci);

                await _sessionCommon.UpdateSessionEditTimeByPoint(pid);

                // The Id is set back to 0 before the same object is passed to AddAsync for the
                // next point.
                votingForUpload.Id = 0;
            }
            // The scope completes only after every point succeeds, so a failure partway through
            // leaves none of them committed.
            scope.Complete();
            votingForUpload = null;
        } catch (Exception ex)
        {
            _logger.LogError(ex, "AddMultipleVotings");
            // The scope is disposed without Complete before rethrowing, which rolls back any
            // inserts already made.
            scope.Dispose();
            throw;
        }
    }

    /// <summary>
    /// Saves a single voting at the end of the point's order, then returns it mapped through
    /// ToAddVotingDTO with the last argument set to false.
    /// </summary>
    public async Task<addVotingDTO> AddVoting(int pid, addVotingDTO votingDTO, UserDTO currentUser)
    {
        using var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
        try
        {

            var sessionExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == votingDTO.sid && session.Szablon == false && session.Kid == currentUser.Kid && session.Zakonczone == false);

            if (!sessionExists) throw new NotFoundException("Cannot find session");

            // The count of votings for pid plus one becomes the new item's Kolejnosc: with 2
            // existing, it gets 3.
            var sessionPointsCouner = await _ralreRoRepository.Glosowania.CountAsync(item => item.Pid == pid);

            var votingForUpload = new Glosowanium
            {
                SprawdzenieObecnosci = votingDTO.check_presence ?? false,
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
                Tryb = (byte?)votingDTO.selected ?? 1, // 1 - global voting, 2 - zi-pe
                Imienne = (short)(votingDTO.is_public_voting.Value ? 1 : 0),
                Dic = false,
                Nazwa = votingDTO.name.CheckSessionPointsCharacters() ?? "Głosowanie",
                Wniosek = (short)(votingDTO.is_application.Value ? 1 : 0),
                Wkod = StringExtenstions.GenerateCode(8),
                Kod = StringExtenstions.GenerateCode(15),
                MaxOdpowiedzi = votingDTO.max ?? 1,
                MinOdpowiedzi = votingDTO.min ?? 0,
                Uid = currentUser.Lid,
                Kworum = votingDTO.kworum ?? 0,
                Gtyp = votingDTO.is_special_voting.Value ? (short)4 : (short)3,
                Jawne = (short)(votingDTO.is_public_voting.Value ? 1 : 0),
                Pin = votingDTO.pinCode ?? null,
                Kolejnosc = sessionPointsCouner + 1,
                Ukryte = votingDTO.hide,
            };


            var addedVoting = await _ralreRoRepository.Glosowania.AddAsync(votingForUpload);

            votingForUpload = addedVoting;

            await AssignGroupsToVotting(votingDTO.selected_groups, votingForUpload.Id);
            // As in the multi-point path, any mode other than 1 replaces the caller's description
            // with the fixed answer list.
            if (votingForUpload.Tryb != 1)
            {
                votingDTO.description = "ZA\r\nPRZECIW\r\nWSTRZYMUJĘ SIĘ";
            }

            await AddVotingAnswers(votingDTO.description, votingForUpload.Id, votingForUpload.SprawdzenieObecnosci);

            await _sessionCommon.UpdateSessionEditTimeByPoint(pid);

            // A null sid throws ArgumentNullException here, after the inserts but inside the try,
            // so it is logged and the transaction is rolled back.
            var votingDto = await ToAddVotingDTO(currentUser, votingForUpload, pid, votingDTO.sid ?? throw new ArgumentNullException(nameof(votingDTO.sid)), false);

            scope.Complete();
            return votingDto;
        } catch (Exception ex)
        {
            _logger.LogError(ex, "AddVoting");
            scope.Dispose();
            throw;
        }
    }
}
