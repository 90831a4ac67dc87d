/*
 * Builds the list of account problems for one active user, found by lid and id through the
 * repository that BaseService provides. Each check adds its own error entry, so one user can get
 * several entries. A missing or inactive user gives an empty list. Any exception is logged and
 * then rethrown to the caller.
 */
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Services
{
    #region Metody zewnętrzne

    internal class AccountService : BaseService, IAccountService
    {
        private readonly ILogger<AccountService> _logger;

        public AccountService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<AccountService> logger)
            : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public async Task<List<UserAccountErrorDTO>> GetAccountErrors(int lid, int uid)
        {
            try
            {
                List<UserAccountErrorDTO> response = new List<UserAccountErrorDTO>();
                // SingleOrDefaultAsync throws if more than one active user matches the pair; that
                // exception goes to the catch below and is rethrown.
                var user = await _ralreRoRepository.Uzytkownicies.SingleOrDefaultAsync(user => user.Lid == lid && user.Id == uid && user.Aktywny == true);
                if (user == null)
                {
                    return response;
                }
                // A null EmailConfirmed counts as no problem, and only an explicit false reports
                // NoEmailConfirmed.
                if (user.EmailConfirmed.HasValue)
                {
                    if (!user.EmailConfirmed.Value)
                    {
                        response.Add(new UserAccountErrorDTO { ErrorType = UserAccountErrorType.NoEmailConfirmed, Severity = UserAccountSeverityType.Error });
                    }
                }
                if (String.IsNullOrEmpty(user.Email))
                {
                    response.Add(new UserAccountErrorDTO { ErrorType = UserAccountErrorType.NoEmailSpecified, Severity = UserAccountSeverityType.Error });
                }
                var currentDate = DateTime.Now;
                // Both sides are cut to whole calendar days. For example, a reset 181 days ago
                // with RemindChangePassword set passes this test, while one 180 days ago does not.
                if ((currentDate.Date - user.LpassReset.Date).Days > 180 && user.RemindChangePassword)
                {
                    // A user never reminded is due at once. Otherwise the last reminder must be at
                    // least 31 days old, so 30 days does not report OldPassword.
                    if (!user.LastRemindDate.HasValue || (currentDate.Date - user.LastRemindDate.Value.Date).Days > 30)
                    {
                        response.Add(new UserAccountErrorDTO { ErrorType = UserAccountErrorType.OldPassword, Severity = UserAccountSeverityType.Error });
                    }
                }
                return response;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Błąd podczas określania blędów w koncie użytkownika");
                // A bare throw keeps the original stack trace for the caller.
                throw;
            }
        }
    }

    #endregion Metody zewnętrzne
}
