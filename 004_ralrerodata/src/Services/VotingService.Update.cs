/*
 * Updates an existing voting inside one ambient transaction. The session must match the caller's
 * Kid and must be neither a template nor ended, and the voting must belong to a point of that
 * session. Votings with status 2 or 3 are refused. The remaining fields are overwritten from the
 * DTO and saved. After that the answers and groups are replaced, the session edit time is updated
 * and the result DTO is built, and everything commits together only when every step succeeds.
 */
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DataAccess;
using ralrero.data.DTOs;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using FluentValidation;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Logging;
using Newtonsoft.Json;
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Transactions;
using System.Data.Common;
using ralrero.data.Enums;
using ralrero.data.Services.Interfaces;
using Microsoft.Extensions.Options;
using System.Linq.Expressions;
using DocumentFormat.OpenXml.Spreadsheet;
using static Newtonsoft.Json.Formatting;
using DocumentFormat.OpenXml.Office2016.Drawing.Command;
using DocumentFormat.OpenXml.Office.CustomUI;

namespace ralrero.data.Services
{
    public sealed partial class VotingService : BaseService, IVotingService
    {
        /// <summary>
        /// Update Voting
        /// </summary>
        /// <param name="votingDTO">Voting data</param>
        /// <param name="pid">Session point id</param>
        public async Task<addVotingDTO> UpdateVoting(int pid, addVotingDTO votingDTO, UserDTO currentUser)
        {
            // Async flow is enabled so the ambient transaction follows the awaits; without it, the
            // repository calls after the first await would run outside the scope.
            using var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // check if session isn't exist (just in case)
                var sessionExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == votingDTO.sid && !session.Szablon && session.Kid == currentUser.Kid && !session.Zakonczone);
                if (!sessionExists)
                {
                    throw new NotFoundException("Cannot find session");
                }

                // check if voting exist
                var ifExist = await _ralreRoRepository.Glosowania.AnyAsync(item => item.Id == votingDTO.id && item.Pid == pid)
                    && await _ralreRoRepository.Punkties.AnyAsync(point => point.Id == pid && point.Sid == votingDTO.sid);
                if (!ifExist)
                {
                    throw new NotFoundException("Cannot found voting with given data");
                }

                // SingleAsync throws if no row or more than one row matches. The existence checks
                // above already rule out the no-match case.
                var ex = await _ralreRoRepository.Glosowania.SingleAsync(item => item.Id == votingDTO.id && item.Pid == pid);

                var status = ex.Status;

                // if its ended or started, you cannot change actual status of voting
                if (status == 3 || status == 2)
                {
                    throw new InvalidDataException("Cannot update ended or started voting!");
                }

                // update data
                ex.SprawdzenieObecnosci = votingDTO.check_presence ?? false;
                ex.ImportId = null;
                // A null selected means mode 1. For example, a selected value of 2 stores Tryb 2
                // and later triggers the fixed answer list.
                ex.Tryb = (byte)(votingDTO.selected ?? 1);
                ex.Imienne = (short)(votingDTO.is_public_voting.Value ? 1 : 0);
                ex.Dic = false;
                ex.Nazwa = votingDTO.name.CheckSessionPointsCharacters() ?? "Głosowanie";
                ex.Wniosek = (short)(votingDTO.is_application.Value ? 1 : 0);
                ex.MaxOdpowiedzi = votingDTO.max ?? 1;
                ex.MinOdpowiedzi = votingDTO.min ?? 0;
                ex.Uid = currentUser.Lid;
                ex.Kworum = votingDTO.kworum ?? default(int);
                // Special votings get Gtyp 4 and all others get 3.
                ex.Gtyp = (short)(votingDTO.is_special_voting.Value ? 4 : 3);
                ex.Jawne = (short)(votingDTO.is_public_voting.Value ? 1 : 0);
                ex.Pin = votingDTO.pinCode ?? null;

                // update hide parameter
                ex.Ukryte = votingDTO.hide;

                // The later steps use the entity returned here, not ex.
                var voting = await _ralreRoRepository.Glosowania.UpdateAsync(ex);

                // change empty description schema (this description is required)
                if (voting.Tryb != 1)
                {
                    // For any mode other than 1, the client's description is discarded and
                    // replaced with three CRLF-separated answers.
                    votingDTO.description = "ZA\r\nPRZECIW\r\nWSTRZYMUJĘ SIĘ";
                }

                // The answers are rebuilt from the description text, so this must run after the
                // override above.
                await UpdateVotingAnswers(votingDTO.description, voting.Id, voting.SprawdzenieObecnosci);

                await UpdateVotingGroups(votingDTO.selected_groups, voting.Id);

                // The session's edit time is looked up through the point, so this needs pid rather
                // than sid.
                await _sessionCommon.UpdateSessionEditTimeByPoint(pid);

                var result = await ToAddVotingDTO(currentUser, voting, pid, votingDTO.sid ?? throw new ArgumentNullException("sid"), false);

                // Without Complete, disposing the scope rolls back every change made above,
                // including the answers and groups.
                transaction.Complete();

                return result;
            }
            catch (Exception e)
            {
                _logger.LogError(e, "UpdateVoting");
                // Disposing here, before Complete is called, rolls back the whole update before
                // the exception is rethrown to the caller.
                transaction.Dispose();
                throw;
            }
        }
    }
}
