/*
 * Finds the Kod of the RadyKadencjes row that matches the current user's Rid and Kid, and returns
 * null when no row matches. A missing Rid or Kid throws. Any failure, including those checks, is
 * logged and then rethrown to the caller.
 */
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

internal class CadenceService : BaseService, ICadenceService
{
    private readonly ILogger<CadenceService> _logger;

    public CadenceService(
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        IExecutionTimeMeasure measure,
        ILogger<CadenceService> logger) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
    }

    public async Task<string?> GetTokenByUser(UserDTO currentUser)
    {
        try
        {
            if (currentUser.Kid is null)
            {
                throw new ArgumentNullException(
                    "Missing Kid");
            }

            if (currentUser.Rid is null)
            {
                throw new ArgumentNullException(
                    "Missing Rid");
            }

            // The user's Kid is compared with the row's Id, not with a Kid column.
            // FirstOrDefaultAsync yields null when nothing matches.
            return await _ralreRoRepository.RadyKadencjes
                .Where(item =>
                    item.Rid == currentUser.Rid && item.Id == currentUser.Kid)
                .Select(item => item.Kod)
                .FirstOrDefaultAsync();
        }

        catch (Exception exc)
        {
            _logger.LogError(exc, "Cannot fetch cadence token by user");
            // A bare throw rethrows the caught exception with its original stack trace after
            // logging.
            throw;
        }
    }
}
