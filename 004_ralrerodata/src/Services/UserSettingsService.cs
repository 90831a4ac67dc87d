/*
 * Stores each user's settings as one name/value row per setting, keyed by KadencjaId and
 * UzytkownikId, and maps those rows to and from the public properties of UserSettingsDTO by
 * matching property name to row Name. A full save sorts the DTO's properties into updates and
 * inserts, writes them inside an ambient TransactionScope, and then reads the rows back through
 * InternalFetchSettings so the caller gets the stored form. The email-account path validates two
 * values and upserts each one by name through updateSingleSetting. Reading converts each stored
 * string back according to the property's TypeCode. The public methods and updateSingleSetting log
 * any exception and rethrow it.
 */
using ralrero.data.DTOs.UserDTO;
using ralrero.common.Services.Interfaces;
using ralrero.data.Helpers;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System;
using System.Linq;
using System.Threading.Tasks;
using ralrero.data.Models;
using System.Transactions;
using Microsoft.EntityFrameworkCore;
using System.ComponentModel.DataAnnotations;
using ralrero.common.Exceptions;
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.Services
{
    public sealed class UserSettingsService : BaseService, IUserSettingsService
    {

        private readonly ILogger<UserSettingsService> _logger;

        public UserSettingsService(
            ILogger<UserSettingsService> logger,
            IeSesjaRepository ralreRoRepository,
            IExecutionTimeMeasure measure,
            IConfiguration configuration)
            : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public async Task<UserSettingsDTO> GetUserSettings(int kid, int userId)
        {
            try
            {
                return await InternalFetchSettings(kid, userId);
            }
            catch (Exception e)
            {
                _logger.LogError(e, "Cannot fetch user settings");
                throw;
            }
        }

        public async Task<UserSettingsDTO> SaveAllUserSettings(UserSettingsDTO request, UserDTO currentUser)
        {
            // TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow the
            // awaits below. If Complete is never reached, disposing the scope rolls back every
            // write made in it.
            using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // This query is not materialized here: the Join and each Any call below
                    // enumerate it. AsNoTracking means the update rows are built as new instances
                    // that carry the existing Ids.
                    var dbDiscussionSetting = _ralreRoRepository.UzytkownicyUstawienia
                        .Where(setting => setting.KadencjaId == currentUser.Kid &&
                             setting.UzytkownikId == currentUser.Id)
                        .AsNoTracking().AsEnumerable();

                    // The returned properties are matched to rows by Name, and their PropertyType
                    // and GetValue supply each row's Type and Value.
                    var curentSettingOfUserProperty = request.GetObjectProperties();
                    // The inner join keeps only properties that already have a row, and it carries
                    // over Id, RadaId and CreatedDate so the update only rewrites Type, Value and
                    // UpdatedDate. For example, a bool property set to true is stored as Type
                    // "System.Boolean" and Value "True"; a null value becomes an empty string.
                    var settingToUpdate = curentSettingOfUserProperty
                                            .Join(dbDiscussionSetting,
                                                        obj => obj.Name,
                                                        db => db.Name,
                                                        (obj, db) => new { obj, db })
                                                .Select(item =>
                                                new UzytkownicyUstawienia
                                                {
                                                    Id = item.db.Id,
                                                    KadencjaId = currentUser.Kid.Value,
                                                    RadaId = item.db.RadaId,
                                                    UzytkownikId = item.db.UzytkownikId,
                                                    Name = item.obj.Name,
                                                    Type = item.obj.PropertyType.ToString(),
                                                    Value = item.obj.GetValue(request)?.ToString() ?? string.Empty,
                                                    UpdatedDate = DateTime.Now,
                                                    CreatedDate = item.db.CreatedDate
                                                }).AsEnumerable();

                    // Properties with no row of the same name (a case-sensitive Equals) become new
                    // rows. Kid.Value and Rid.Value throw InvalidOperationException if the current
                    // user lacks either value, which aborts the whole transaction.
                    var settingToInsert = curentSettingOfUserProperty
                            .Where(item => !dbDiscussionSetting.Any(setting => setting.Name.Equals(item.Name)))
                            .Select(item =>
                            new UzytkownicyUstawienia
                            {
                                Name = item.Name,
                                KadencjaId = currentUser.Kid.Value,
                                UzytkownikId = currentUser.Id,
                                Type = item.PropertyType.ToString(),
                                Value = item.GetValue(request)?.ToString() ?? string.Empty,
                                RadaId = currentUser.Rid.Value,
                                CreatedDate = DateTime.Now,
                                UpdatedDate = DateTime.Now
                            });

                    // Inserts and updates are handed to the repository, and SaveChangesAsync
                    // follows before the read-back.
                    await _ralreRoRepository.UzytkownicyUstawienia.AddRangeAsync(settingToInsert, false);
                    await _ralreRoRepository.UzytkownicyUstawienia.UpdateRangeAsync(settingToUpdate, true);
                    await _ralreRoRepository.UzytkownicyUstawienia.SaveChangesAsync();

                    // The read-back runs inside the same scope, so it sees these writes and
                    // returns the values converted back from their stored strings.
                    var returnSettings = await InternalFetchSettings(currentUser.Kid.Value, currentUser.Id);

                    // Complete comes after every write and the read-back, so a failure in any of
                    // them leaves the scope uncommitted.
                    transaction.Complete();
                    return returnSettings;
                }
                catch (Exception e)
                {
                    _logger.LogError(e, "Cannot save user settings");
                    throw;
                }
            }
        }

        private bool CheckUserEmail(string email)
        {
            if (!string.IsNullOrEmpty(email))
            {
                bool outputValidation = true;
                var emailValidation = new EmailAddressAttribute();

                if (!emailValidation.IsValid(email))
                {
                    outputValidation = false;
                }

                return outputValidation;
            }
            else
            {
                return false;
            }
        }

        public async Task UpdateUserAccountEmailSettings(UserEmailAccountSettingsDTO request, UserDTO currentUser)
        {
            using (TransactionScope transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Both a valid reply-to address and a non-empty sender name are required. The
                    // NotFoundException thrown here is logged and rethrown by the catch below, and
                    // nothing is written.
                    if (!CheckUserEmail(request.UserReplyToEmail) || string.IsNullOrEmpty(request.UserEmailSenderName))
                    {
                        throw new NotFoundException("BRak wskazanych elementów");
                    }

                    // The two upserts share the ambient transaction, so if the second fails, the
                    // first is rolled back. The type string is "System.String", the same value a
                    // full save records for string properties.
                    await updateSingleSetting(currentUser, request.UserReplyToEmail, "UserReplyToEmail", typeof(System.String).ToString());
                    await updateSingleSetting(currentUser, request.UserEmailSenderName, "UserEmailSenderName", typeof(System.String).ToString());

                    transaction.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, "Cannot save setting");
                    throw;
                }
            }
        }

        /// <summary>
        /// Upserts one setting: it updates the row with this user, KadencjaId and name if one
        /// exists, otherwise it adds a new row. Callers pass a non-null value because
        /// setting.ToString() is called on it.
        /// </summary>
        private async Task updateSingleSetting(UserDTO currentUser, string setting, string settingName, string type)
        {
            try
            {
                // The row is fetched without tracking and then modified and passed to UpdateAsync.
                var isExistsSetting = await _ralreRoRepository.UzytkownicyUstawienia
                  .Where(setting => setting.KadencjaId == currentUser.Kid &&
                      setting.UzytkownikId == currentUser.Id &&
                      setting.Name == settingName)
                  .AsNoTracking()
                  .FirstOrDefaultAsync();

                if (isExistsSetting != null)
                {
                    isExistsSetting.Value = setting.ToString();
                    isExistsSetting.UpdatedDate = DateTime.Now;
                    await _ralreRoRepository.UzytkownicyUstawienia.UpdateAsync(isExistsSetting);
                }
                else
                {
                    var inserted = new UzytkownicyUstawienia
                    {
                        Name = settingName,
                        KadencjaId = currentUser.Kid.Value,
                        UzytkownikId = currentUser.Id,
                        Type = type,
                        Value = setting.ToString(),
                        RadaId = currentUser.Rid.Value,
                        CreatedDate = DateTime.Now,
                        UpdatedDate = DateTime.Now
                    };

                    await _ralreRoRepository.UzytkownicyUstawienia.AddAsync(inserted);
                }

            }
            catch (Exception e)
            {
                _logger.LogError(e, "updateSingleSetting");
                throw;
            }
        }

        /// <summary>
        /// Starts from a fresh DTO, so any property without a stored row keeps its default value.
        /// </summary>
        private async Task<UserSettingsDTO> InternalFetchSettings(int kid, int userId)
        {
            var resultSettings = new UserSettingsDTO();
            var settings = await _ralreRoRepository.UzytkownicyUstawienia
                .Where(x => x.KadencjaId == kid && x.UzytkownikId == userId)
                .ToListAsync();

            foreach (var setting in resultSettings.GetObjectProperties())
            {
                // Setting names must be unique for each user and KadencjaId; two rows with the
                // same Name make SingleOrDefault throw InvalidOperationException.
                var val = settings.SingleOrDefault(item => item.Name.Equals(setting.Name));
                if (val is not null)
                {
                    // UInt32, UInt64, Single and any type code not listed here leave the default
                    // value in place even when a row exists.
                    switch (Type.GetTypeCode(setting.PropertyType))
                    {
                        case TypeCode.UInt32:
                            break;
                        case TypeCode.UInt64:
                            break;
                        case TypeCode.Single:
                            break;
                        case TypeCode.Boolean:
                            // Values saved through ToString round-trip here: "True" becomes true,
                            // and "42" becomes 42 for Int32. An empty stored value, which a full
                            // save writes for a null property, makes these numeric and boolean
                            // conversions throw FormatException.
                            setting.SetValue(resultSettings, Convert.ToBoolean(val?.Value));
                            break;
                        case TypeCode.Int32:
                            setting.SetValue(resultSettings, Convert.ToInt32(val?.Value));
                            break;
                        case TypeCode.Int64:
                            setting.SetValue(resultSettings, Convert.ToInt64(val?.Value));
                            break;
                        case TypeCode.Double:
                            // Both ToString on save and Convert here use the current culture, so
                            // "1.5" or "1,5" reads back correctly as long as the culture does not
                            // change between writing and reading.
                            setting.SetValue(resultSettings, Convert.ToDouble(val?.Value));
                            break;
                        case TypeCode.Decimal:
                            setting.SetValue(resultSettings, Convert.ToDecimal(val?.Value));
                            break;
                        case TypeCode.String:
                            // String properties receive the stored text unchanged, including the
                            // empty string written for a null value.
                            setting.SetValue(resultSettings, val?.Value.ToString());
                            break;
                    }
                }
            }
            return resultSettings;
        }
    }
}
