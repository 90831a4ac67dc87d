/*
 * Marks a session as edited by setting its CzasEdycji to the local current time and saving it
 * through the repository. The session is found either by id, restricted to the user's Kid, or
 * through an agenda point id that leads to the point's Sid. Both methods check existence first and
 * throw NotFoundException on a miss. They log any exception under the method name and rethrow it.
 */
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Threading.Tasks;
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.Services
{
    public class SessionCommonService : BaseService, ISessionCommonService
    {
        /// <summary>
        /// Dependency injections
        /// </summary>
        private readonly ILogger<SessionCommonService> _logger;

        public SessionCommonService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<SessionCommonService> logger) 
            : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public async Task UpdateSessionEditTime(int sessionId, UserDTO currentUser)
        {
            try
            {
                // Requiring a matching Kid means a session id that exists under another client
                // also gives NotFoundException.
                if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId))
                {
                    throw new NotFoundException("Cannot find session with given data!");
                }

                // The Any check guarantees a row exists, but SingleAsync still throws if more than
                // one row matches.
                var session = await _ralreRoRepository.Sesjes.SingleAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId);
                // DateTime.Now stores local server time, not UTC.
                session.CzasEdycji = DateTime.Now;
                session = await _ralreRoRepository.Sesjes.UpdateAsync(session);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(UpdateSessionEditTime));
                // A bare throw keeps the original exception and its stack trace after logging.
                throw;
            }
        }

        public async Task UpdateSessionEditTimeByPoint(int pointId)
        {
            try
            {
                // A point is looked up by id only, with no Kid check, and NotFoundException is
                // thrown without a message.
                if (!await _ralreRoRepository.Punkties.AnyAsync(point => point.Id == pointId))
                {
                    throw new NotFoundException();
                }

                var point = await _ralreRoRepository.Punkties.SingleAsync(point => point.Id == pointId);
                // If no session has the point's Sid, SingleAsync throws InvalidOperationException,
                // which is logged and rethrown by the catch below.
                var session = await _ralreRoRepository.Sesjes.SingleAsync(session => session.Id == point.Sid);
                session.CzasEdycji = DateTime.Now;
                session = await _ralreRoRepository.Sesjes.UpdateAsync(session);
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, nameof(UpdateSessionEditTimeByPoint));
                throw;
            }
        }
    }
}
