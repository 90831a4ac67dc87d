/*
 * Provides the current user's SMS credit balance, message statistics and a searchable, paginated
 * message list, all read through the repository that the base class holds. GetStatistics calls
 * GetCredits to fill its Available figure. SearchSMSs filters by cadence and date in the database,
 * then loads the rows and does text search and paging in memory. Each method logs a Polish message
 * on failure and rethrows the exception.
 */
using ralrero.common.Helpers;
using ralrero.common.Services;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services
{
    internal class SmssService : BaseService, ISmssService
    {
        private readonly ILogger<SmssService> _logger;

        public SmssService(ILogger<SmssService> logger, IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }       

        public async Task<long> GetCredits(UserDTO currentUser)
        {
            try
            {
                // The balance is the sum of Kredyty over every transaction with the user's Rid. A
                // user with no transactions gets 0.
                long credits = await _ralreRoRepository.Transakcjes
                                .Where(transaction => transaction.Rid == currentUser.Rid)
                                .SumAsync(transaction => transaction.Kredyty);

                return credits;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Błąd podczas pobierania dostępnych kredytów sms");
                // A bare throw keeps the original stack trace after logging.
                throw;
            }
        }

        public async Task<GenericStatisticsDTO> GetStatistics(UserDTO currentUser)
        {
            try
            {
                // This is midnight today in local time, so Today counts messages from the start of
                // the current day.
                var queryDate = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day);
                // For example, on the 15th of a month, lastYear is the 15th one year earlier,
                // thisMonth is the 1st of this month and lastMonth is the 1st of the previous
                // month.
                var lastYear = queryDate.AddYears(-1);
                var thisMonth = new DateTime(queryDate.Year, queryDate.Month, 1);
                var lastMonth = thisMonth.AddMonths(-1);

                // The contact ids are loaded first, so the later Contains becomes an IN list of
                // these ids in the SMS query.
                List<int> peopleIds = await (_ralreRoRepository.WidokKontakties.Where(contact => contact.Kid == currentUser.Kid).AsNoTracking()
                                    .Select(item => item.Id)).ToListAsync();

                // This query does not run here. Each LongCountAsync below sends its own query with
                // the extra condition added.
                var data = _ralreRoRepository.Smsies.Where(item => item.Czas >= lastYear && peopleIds.Contains(item.AdresatId!.Value))
                                .AsNoTracking();

                // ThisYear counts everything in data, which is the rolling window since lastYear
                // and not the calendar year.
                var stats = new GenericStatisticsDTO
                {
                    Today = await data.LongCountAsync(item => item.Czas >= queryDate),
                    ThisMonth = await data.LongCountAsync(item => item.Czas >= thisMonth),
                    LastMonth = await data.LongCountAsync(item => item.Czas >= lastMonth && item.Czas < thisMonth),
                    ThisYear = await data.LongCountAsync(),
                    Available = await GetCredits(currentUser),
                };

                return stats;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Błąd podczas obliczania statystyk");
                throw;
            }
        }

        public async Task<PaginatedDataResponseDTO<MessageItemDTO>> SearchSMSs(PaginatedDataRequestDTO<GenericSearchDTO> request, UserDTO currentUser)
        {
            try
            {
                var peopleRepository = _ralreRoRepository.Ludzies;
                var contactsRepository = _ralreRoRepository.Smsies;

                // A null Kid throws ArgumentNullException. If minCadenceDate comes back null, the
                // later comparison matches nothing, so the method returns an empty response.
                DateTime? minCadenceDate = await peopleRepository.GetMinCreateContactDateByCadence(currentUser.Kid ?? throw new ArgumentNullException(nameof(currentUser.Kid)));
                var data = contactsRepository.GetByCadence(currentUser.Kid ?? throw new ArgumentNullException(nameof(currentUser.Kid))).Where(item => item.Sms.Czas > minCadenceDate)
                                                     .OrderByDescending(item => item.Sms.Czas).AsQueryable();

                var resultData = new PaginatedDataResponseDTO<MessageItemDTO>();

                // Any runs a query of its own. When there are no rows, the untouched response is
                // returned without its paging fields set.
                if (!data.Any())
                {
                    return resultData;
                }

                // Both date bounds are inclusive and use CzasWyslania, while the cadence cut-off
                // uses Czas.
                if (request.Data.DateFrom.HasValue)
                {
                    data = data.Where(x => x.Sms.CzasWyslania >= request.Data.DateFrom);
                }

                if (request.Data.DateTo.HasValue)
                {
                    data = data.Where(x => x.Sms.CzasWyslania <= request.Data.DateTo);
                }

                // Every match is loaded here. From this point, search and paging work on the
                // in-memory list.
                var smss = await data.ToListAsync();

                resultData.Items = smss.Select(item => new MessageItemDTO
                {
                    Id = item.Sms.Id,
                    To = item.Person.Imie + " " + item.Person.Nazwisko,
                    From = item.User.Imie + " " + item.User.Nazwisko,
                    PhoneNumber = item.Sms.Adresat?.ToString() ?? string.Empty,
                    Text = item.Sms.Tresc,
                    Time = item.Sms.CzasWyslania,
                    Status = item.Sms.ApiStatus,
                    Show = false
                }).ToList();

                if (!string.IsNullOrEmpty(request.Data.SearchText))
                {
                    // Splitting on an empty separator array splits on whitespace, so "  Jan
                    // Kowal" gives ["jan", "kowal"]. Text made only of spaces gives no words, and
                    // then every item is removed.
                    var words = request.Data.SearchText.Split(Array.Empty<char>()).Select(item => item.ToLowerInvariant().Trim()).Where(item => !string.IsNullOrEmpty(item)).ToList();

                    // An item stays if any word appears, ignoring case, in its text, its recipient
                    // name or its sender name.
                    resultData.Items = resultData.Items.Where(sms => (!string.IsNullOrEmpty(sms.Text) && words.Any(x => sms.Text.ToLowerInvariant().Contains(x))) ||
                                                                     (!string.IsNullOrEmpty(sms.To) && words.Any(x => sms.To.ToLowerInvariant().Contains(x))) ||
                                                                     (!string.IsNullOrEmpty(sms.From) && words.Any(x => sms.From.ToLowerInvariant().Contains(x)))
                                                     ).ToList();
                }

                // TotalItems is counted after the text filter but before paging, so it is the
                // number of matches across all pages.
                resultData.Paginated.TotalItems = resultData.Items.Count();
                resultData.Paginated.ItemsPerPage = request.Paginated.ItemsPerPage;
                resultData.Paginated.CurrentPage = request.Paginated.Page;
                resultData.Items = resultData.Items.Paginate(request.Paginated.Page, request.Paginated.ItemsPerPage).ToList();

                return resultData;
            }
            catch (Exception ex)
            {
                // The request's paging and search parameters are written to the log to help find
                // the cause.
                _logger.LogError(ex, $"Wystąpił błąd podczas wyszukania sms, parametry Paginated = {request.Paginated}, Data = {request.Data}");
                throw;
            }
        }
    }
}
