/*
 * Reads the agenda point numbering settings for one session through the repository and returns
 * them as a DTO. It filters active session-group rows for the session, follows each to its linked
 * active LudzieTypy row, and copies that row's numbering flag and three level values. Failures are
 * logged with the session id and then rethrown.
 */
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Services
{
    internal class PointNumbering : BaseService, IPointNumbering
    {
        #region Private fields

        private readonly ILogger<PointNumbering> _logger;

        #endregion

        #region Constructor

        public PointNumbering(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<PointNumbering> logger) :
            base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        #endregion

        #region IPointNumbering

        /// <inheritdoc />
        public async Task<SessionPointNumberingDTO> GetPointNumbering(int sessionId)
        {
            try
            {
                // A row counts only if it belongs to the session, is active, and has a non-null,
                // active LudzieTypy. There is no ordering, so if several rows match, which one is
                // returned is not fixed. No match yields the default value.
                SessionPointNumberingDTO sessionPointNumberingDTO = await _ralreRoRepository.SesjeGrupies.Include(db => db.LudzieTypy).Include(db => db.Session).Where(item => item.Sid == sessionId && item.Aktywny == true).Where(item => item.LudzieTypy != null && item.LudzieTypy.Aktywny == true).
                          Select(item => new SessionPointNumberingDTO { IsNumbering = item.LudzieTypy.NumeracjaPosiedzen, FirstLevel = (AgendaPointNumbering) item.LudzieTypy.Numeracja1, SecondLevel = (AgendaPointNumbering) item.LudzieTypy.Numeracja2, ThirdLevel = (AgendaPointNumbering) item.LudzieTypy.Numeracja3 }).FirstOrDefaultAsync();

                return sessionPointNumberingDTO;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"Cannot determine point numbering for session (SessionId = {sessionId})");
                // A bare throw keeps the original stack trace, so callers still see the exception
                // after it is logged.
                throw;
            }
        }

        #endregion
    }
}
