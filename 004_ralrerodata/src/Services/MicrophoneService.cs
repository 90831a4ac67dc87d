/*
 * Returns the current user's microphone assignments by reading two stored-procedure result sets
 * keyed by the user's Kid. It then inner-joins them on MicrophoneId, orders the rows and maps each
 * pair into a UserMicrophoneDTO with a nested configuration. Errors raised inside the method are
 * logged and rethrown.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

internal class MicrophoneService : BaseService, IMicrophoneService
{
    private readonly ILogger<MicrophoneService> _logger;

    public MicrophoneService(ILogger<MicrophoneService> logger, IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
    }

    public IEnumerable<UserMicrophoneDTO> GetUsersMics(UserDTO currentUser)
    {
        try
        {
            // A missing Kid throws here, before any stored procedure runs, and is logged and
            // rethrown by the catch below.
            // Read at once: PostgreSQL, unlike SQL Server with MARS, runs no second procedure while
            // the rows of the first are still being read.
            var usersMics = _ralreRoRepository.ApiGetMicsUsers.ExecuteStoredProcedure("api_get_mics_users", currentUser.Kid ?? throw new ArgumentNullException("Brak KID")).ToList();
            // The Kid check repeats here, so each call stands on its own.
            var mics = _ralreRoRepository.ApiGetMics.ExecuteStoredProcedure("api_get_mics", currentUser.Kid ?? throw new ArgumentNullException("Brak KID"));


            // Inner join: a user row whose microphone has no config row is dropped, and a
            // microphone with two config rows yields two entries for that user. The join and
            // projection are deferred until the caller enumerates, which happens after this try
            // has exited. OrderBy is stable, so rows sharing an id keep the user-list order.
            return usersMics
                .Join(mics, micUser => micUser.MicrophoneId, micConfig => micConfig.MicrophoneId, (micUser, micConfig) => new { micUser, micConfig })
                .OrderBy(item => item.micUser.MicrophoneId)
                .Select(item => new UserMicrophoneDTO
                {
                    UserId = item.micUser.PersonId,
                    MicrophoneId = item.micUser.MicrophoneId,
                    UserFullName = item.micUser.UserFullName,
                    Configuration = new()
                    {
                        IsNfc = item.micConfig.IsNfc,
                        IsPiority = item.micConfig.IsPiority,
                        IsVoting = item.micConfig.IsVoting,
                        Model = item.micConfig.MicrophoneModel
                    }
                });

        }
        catch (Exception ex)
        {
            _logger.LogError(ex, "Wystąpił problem z pobraniem listy mickrofonów <-> użytkowników");
            // Bare throw keeps the original stack trace for callers.
            throw;
        }
    }
}
