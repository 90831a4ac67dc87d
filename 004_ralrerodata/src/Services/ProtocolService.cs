/*
 * Keeps the protocol records attached to a user's sessions: it lists them for a session, renames
 * them and marks them as deleted. Both changing methods follow the same order. First they check
 * that the session matches the user's Kid and has Zakonczone false. Then they check that the
 * protocol exists in that session, and only then load and update it through the shared repository
 * inside an async-flowing TransactionScope. Reading runs without a transaction.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Threading.Tasks;
using System.Transactions;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Models;
using ralrero.data.DTOs.ProtocolDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services
{
    /// <summary>
    /// A Protocol Service.
    /// Inherits from BaseService and implements IProtocolService.
    /// </summary>
    public class ProtocolService : BaseService, IProtocolService
    {
        /// <summary>
        /// Used by both changing methods to log caught exceptions, with the method name as the
        /// message.
        /// </summary>
        private readonly ILogger<ProtocolService> _logger;

        /// <summary>
        /// The repository, configuration and measure go to BaseService, which supplies the
        /// _ralreRoRepository used throughout.
        /// </summary>
        public ProtocolService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<ProtocolService> logger) : base (ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        /// <summary>
        /// Delete a protocol.
        /// </summary>
        public async Task<bool> deleteProtocol(int sessionId, int id, UserDTO currentUser)
        {
            // With async flow enabled, the ambient transaction follows the awaits below, so the
            // queries and the update share it.
            using (TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled))
            {
                // Every exception, including the NotFoundException thrown by the checks, is caught
                // below, so the caller sees false rather than an error.
                try
                {
                    // Check if session exists
                    if (
                        (
                             await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Zakonczone == false)
                        ) == false
                    )
                    {
                        throw new NotFoundException("Cannot find session with given data!");
                    }

                    // Check if entity exists
                    if (
                        (
                            await _ralreRoRepository.Protokoly.AnyAsync(p => p.Sid == sessionId && p.Id == id)
                        ) == false
                    )
                    {
                        // This check has no Status filter, so a protocol already at Status 1
                        // passes and is set to 1 again.
                        throw new NotFoundException();
                    }

                    // AnyAsync above turns the zero-match case into NotFoundException; SingleAsync
                    // still throws if more than one row matches.
                    Protokoly protokol = await _ralreRoRepository.Protokoly.SingleAsync(p => p.Sid == sessionId && p.Id == id);
                    // The row stays in place, but getProtocolData lists only Status 2, so after
                    // this the protocol drops out of that listing.
                    protokol.Status = 1;

                    await _ralreRoRepository.Protokoly.UpdateAsync(protokol);

                    // This is reached only after the update succeeds; if the scope is disposed
                    // without Complete, the work is rolled back.
                    scope.Complete();
                    return true;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(deleteProtocol));
                    scope.Dispose();
                    return false;
                }
            }
        }

        /// <summary>
        /// Get protocol data
        /// </summary>
        public async Task<MainProtocolObjectDTO> getProtocolData(int sessionId, UserDTO user)
        {
            // Readable sessions need Aktywny true rather than Zakonczone false, so this check
            // differs from the changing methods.
            if (
                (
                    await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == user.Kid && session.Id == sessionId && session.Aktywny == true)
                ) == false
            )
            {
                throw new NotFoundException();
            }

            Sesje sessionItem = await _ralreRoRepository.Sesjes.SingleAsync(session => session.Kid == user.Kid && session.Id == sessionId && session.Aktywny == true);

            // The client is found by the user's Rid, not through the session; SingleAsync throws
            // if no row matches.
            RadyMiejskie kClient = await _ralreRoRepository.RadyMiejskies.SingleAsync(item => item.Id == user.Rid);

            // The name falls back to Numer when NazwaPos is null or empty, e.g. "" with Numer 5
            // gives "5". A missing Czas becomes DateTime.MinValue.
            MainProtocolObjectDTO response = new()
            {
                SessionId = sessionId,
                SessionName = string.IsNullOrEmpty(sessionItem.NazwaPos) ? sessionItem.Numer.ToString() : sessionItem.NazwaPos,
                SessionDate = sessionItem.Czas ?? DateTime.MinValue,
                ClientName = kClient.Nazwa ?? string.Empty,
                Protocols = new()
            };

            // ToList runs the query before the loop, and only Status 2 rows are added.
            foreach (Protokoly protocol in _ralreRoRepository.Protokoly.Where(x => x.Sid == sessionId && x.Status == 2).ToList())
            {
                response.Protocols.Add(
                    new()
                    {
                        Id = protocol.Id,
                        Name = protocol.Opis,
                        Type = protocol.Typ
                    }
                );
            }

            return response;
        }

        /// <summary>
        /// Update a protocol.
        /// </summary>
        public async Task<BasicProtocolDTO> updateProtocol(BasicProtocolDTO protocolDTO, int sessionId, UserDTO currentUser)
        {
            using (TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Check if session exists
                    if (
                        (
                             await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Zakonczone == false)
                        ) == false
                    )
                    {
                        throw new NotFoundException("Cannot find session with given data!");
                    }

                    // Check if entity exists
                    if (
                        (
                            await _ralreRoRepository.Protokoly.AnyAsync(p => p.Sid == sessionId && p.Id == protocolDTO.Id && p.Status > 1)
                        ) == false
                    )
                    {
                        // The check requires Status above 1, so a protocol marked deleted by
                        // deleteProtocol (Status 1) cannot be renamed.
                        throw new NotFoundException();
                    }

                    Protokoly protokol = await _ralreRoRepository.Protokoly.SingleAsync(p => p.Sid == sessionId && p.Id == protocolDTO.Id && p.Status > 1);

                    // Only Opis is taken from the DTO; its Type is ignored.
                    protokol.Opis = protocolDTO.Name;

                    await _ralreRoRepository.Protokoly.UpdateAsync(protokol);

                    scope.Complete();
                    // The incoming DTO is returned unchanged, not values reloaded from the entity.
                    return protocolDTO;
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, nameof(updateProtocol));
                    scope.Dispose();
                    // Unlike deleteProtocol, the exception is rethrown after logging, so
                    // NotFoundException reaches the caller.
                    throw;
                }
            }
        }
    }
}
