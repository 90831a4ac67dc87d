/*
 * Stores and reads revisions of custom CSS styles, scoped to the pair of Kid and Rid values taken
 * from the current user. Create looks up the newest revision through GetNewestRevision and adds a
 * row numbered one higher with the trimmed styles. It then returns the result of a second
 * newest-revision read, all inside one ambient transaction. Get, GetAll and GetNewestRevision each
 * project rows and author names into CustomCssItemDTO, replacing null text with empty strings.
 * GetNewestStylesRevision reduces the newest item to its styles, and each public method logs its
 * name and arguments on failure before rethrowing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using ralrero.data.DTOs.CustomCssDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using System.Transactions;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using ralrero.common.Services.Interfaces;

namespace ralrero.data.Services
{
    /// <summary>
    /// Reads and writes go through _ralreRoRepository, which the constructor hands to the base
    /// class; the only field declared here is the logger.
    /// </summary>
    internal class CustomCssService : BaseService, ICustomCssService {
        private readonly ILogger<CustomCssService> _logger;
        public CustomCssService(
            IeSesjaRepository ralreRoRepository, 
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<CustomCssService> logger
        ) : base (ralreRoRepository, configuration, measure) { 
            _logger = logger;
        }
        public async Task<CustomCssItemDTO> Create(CustomCssCreateDTO customCss, UserDTO currentUser) {
            // Async flow is enabled so the ambient transaction follows the awaits inside. If an
            // exception escapes before Complete, disposing the scope rolls the work back.
            using (var transaction = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled)) {
                try {
                    var revision = await GetNewestRevision(currentUser);
                    // The new number is one past the newest existing revision for the same Kid and
                    // Rid, so a newest revision of 4 gives 5. With no rows, the base is whatever
                    // CustomCssItemDTO.Empty() carries. Styles is trimmed here, so
                    // customCss.Styles must not be null. UserId records the author but is not used
                    // for scoping.
                    await _ralreRoRepository.KlienciNowaRalreRoCss.AddAsync(new KlienciNowaRalreRoCss() {
                        CadenceId = currentUser.Kid,
                        CouncilId = currentUser.Rid,
                        UserId = currentUser.Id,
                        CreatedDate = DateTime.Now,
                        UpdatedDate = DateTime.Now,
                        Revision = revision.Revision + 1,
                        Styles = customCss.Styles.Trim()
                    });
                    // The returned item comes from a second newest-revision read rather than from
                    // the entity built above.
                    revision = await GetNewestRevision(currentUser);
                    transaction.Complete();
                    return revision;
                }
                catch (Exception) {
                    // Only the method name and the user are logged, not the exception itself. The
                    // bare throw keeps the original stack trace for the caller.
                    _logger.LogError($"Create({nameof(currentUser)}={currentUser})");
                    throw;
                }
            }
        }
        public async Task<CustomCssItemDTO> Get(int id, UserDTO currentUser) {
            try {
                // The match requires the caller's Kid and Rid as well as the id. An id that
                // belongs to another pair therefore gives the same CustomCssItemDTO.Empty() result
                // as a missing id.
                var items = await _ralreRoRepository.KlienciNowaRalreRoCss.Include(db => db.User)
                    .Where(item => item.Id == id && item.CadenceId == currentUser.Kid && item.CouncilId == currentUser.Rid)
                    .Select(item => new CustomCssItemDTO {
                        Id = item.Id,
                        Revision = item.Revision,
                        Styles = item.Styles ?? string.Empty,
                        Created = item.CreatedDate,
                        User = new UserSimpleDTO() {
                            Id = item.User.Id,
                            FirstName = item.User.Imie ?? string.Empty,
                            LastName = item.User.Nazwisko ?? string.Empty
                        }
                    }).FirstOrDefaultAsync();
                return items ?? CustomCssItemDTO.Empty();
            }
            catch (Exception) {
                _logger.LogError($"Get({nameof(id)}={id}, {nameof(currentUser)}={currentUser})");
                throw;
            }
        }
        public async Task<IEnumerable<CustomCssItemDTO>> GetAll(UserDTO currentUser) {
            try {
                // Returns every revision for the caller's Kid and Rid in ascending revision order.
                // When there are no rows, the result is an empty list, not null.
                var items = await _ralreRoRepository.KlienciNowaRalreRoCss.Include(db => db.User).
                    Where(item => item.CadenceId == currentUser.Kid && item.CouncilId == currentUser.Rid)
                    .OrderBy(item => item.Revision)
                    .Select(item => new CustomCssItemDTO {
                        Id = item.Id,
                        Revision = item.Revision,
                        Styles = item.Styles ?? string.Empty,
                        Created = item.CreatedDate,
                        User = new UserSimpleDTO() {
                            Id = item.User.Id,
                            FirstName = item.User.Imie ?? string.Empty,
                            LastName = item.User.Nazwisko ?? string.Empty
                        }
                    }).ToListAsync();
                return items;
            }
            catch (Exception) {
                _logger.LogError($"GetAll({nameof(currentUser)}={currentUser})");
                throw;
            }
        }
        public async Task<CustomCssItemDTO> GetNewestRevision(UserDTO currentUser) {
            try {
                // Descending order with FirstOrDefault picks the highest revision. When no row
                // exists, the Empty() item is returned instead of null, which Create relies on
                // when it reads revision.Revision.
                var item = await _ralreRoRepository.KlienciNowaRalreRoCss.Include(db => db.User)
                    .Where(item => item.CadenceId == currentUser.Kid && item.CouncilId == currentUser.Rid)
                    .OrderByDescending(item => item.Revision)
                    .Select(item => new CustomCssItemDTO { 
                            Id = item.Id,
                            Revision = item.Revision,
                            Styles = item.Styles ?? string.Empty,
                            Created = item.CreatedDate,
                            User = new UserSimpleDTO() { 
                                Id = item.User.Id,
                                FirstName = item.User.Imie ?? string.Empty,
                                LastName = item.User.Nazwisko ?? string.Empty
                            }
                    }).FirstOrDefaultAsync();
                return item ?? CustomCssItemDTO.Empty();
            }
            catch (Exception) {
                _logger.LogError($"GetNewestRevision({nameof(currentUser)}={currentUser})");
                throw;
            }
        }
        public async Task<string> GetNewestStylesRevision(UserDTO currentUser) {
            try {
                var item = await GetNewestRevision(currentUser);
                // Falls back to an empty string if either the item or its Styles is null.
                return item?.Styles ?? string.Empty;
            }
            catch (Exception) {
                _logger.LogError($"GetNewestStylesRevision({nameof(currentUser)}={currentUser})");
                throw;
            }
        }
    }
}
