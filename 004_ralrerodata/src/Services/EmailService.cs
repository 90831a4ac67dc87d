/*
 * Counts and searches email records that belong to the contacts of the current user's Kid.
 * GetStatistics collects the ids of the user's contacts, builds one query over their emails from
 * the past year and counts it over four date windows. SearchEmails loads the people returned for
 * the user's cadence, limits the emails to those people and to dates after the earliest cadence
 * contact date, and applies optional date bounds in the database. It then maps the emails to DTOs,
 * filters them by search words in memory and paginates them. Both methods log any failure and
 * rethrow it.
 */
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using ralrero.common.Helpers;
using ralrero.data.DTOs.MessageDTO;
using ralrero.common.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services
{
    public class EmailService : BaseService, IEmailService
    {
        private readonly ILogger<EmailService> _logger;
        public EmailService(ILogger<EmailService> logger, IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public async Task<GenericStatisticsDTO> GetStatistics(UserDTO currentUser)
        {
            try
            {
                // Truncates the current local time to midnight. At 15:30 on the 14th, queryDate is
                // the 14th at 00:00, thisMonth is the 1st and lastMonth is the 1st of the previous
                // month.
                DateTime queryDate = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day);
                DateTime lastYear = queryDate.AddYears(-1);
                DateTime thisMonth = new DateTime(queryDate.Year, queryDate.Month, 1);
                DateTime lastMonth = thisMonth.AddMonths(-1);

                List<int> peopleIds = await _ralreRoRepository.WidokKontakties
                    .Where(contact => contact.Kid == currentUser.Kid)
                    .AsNoTracking()
                    .Select(item => item.Id)
                    .ToListAsync();

                // Only emails from the last twelve months are kept, so ThisYear is a rolling-year
                // count rather than a calendar-year count.
                IQueryable<Emaile> data = _ralreRoRepository.Emailes
                    .Where(email => peopleIds.Contains(email.Lid!.Value) &&
                        email.Czas >= lastYear)
                    .AsNoTracking();

                // Each LongCountAsync sends its own count query over the same base filter. The
                // windows overlap, so ThisMonth also includes the emails counted in Today.
                GenericStatisticsDTO result = new GenericStatisticsDTO()
                {
                    Today = await data.LongCountAsync(item => item.Czas >= queryDate),
                    ThisMonth = await data.LongCountAsync(item => item.Czas >= thisMonth),
                    LastMonth = await data.LongCountAsync(item => item.Czas >= lastMonth && item.Czas < thisMonth),
                    ThisYear = await data.LongCountAsync(),
                };

                return result;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, "Nie udało się pobrać statystyk dla maila");
                throw;
            }
        }

        public async Task<PaginatedDataResponseDTO<MessageItemDTO>> SearchEmails(PaginatedDataRequestDTO<GenericSearchDTO> request, UserDTO currentUser)
        {
            try
            {
                ILudziesRepository repo = _ralreRoRepository.Ludzies;
                // Throws ArgumentNullException when the user has no Kid.
                int kid = currentUser.Kid ?? throw new ArgumentNullException(nameof(currentUser.Kid));
                DateTime? minCadenceDate = await repo.GetMinCreateContactDateByCadence(kid);

                ILudziesRepository atrybutRepo = _ralreRoRepository.Ludzies;
                List<Ludzie> people = await atrybutRepo
                    .GetByCadence(currentUser.Kid ?? 0)
                    .ToListAsync();

                List<int> peopleIds = people.Select(item => item.Id).ToList();

                // Emails are sorted newest first before pagination, so page 1 always holds the
                // latest matches.
                IQueryable<Emaile> data = _ralreRoRepository.Emailes
                    .Where(email => peopleIds.Contains(email.Lid!.Value))
                    .AsNoTracking()
                    .Where(email => email.Czas > minCadenceDate)
                    .OrderByDescending(email => email.Czas)
                    .AsQueryable();

                PaginatedDataResponseDTO<MessageItemDTO> resultData = new PaginatedDataResponseDTO<MessageItemDTO>();
                // Returns the response with its default values when no email passes the people and
                // cadence-date filters.
                if (!data.Any()) {
                    return resultData;
                }

                // Both date bounds are inclusive. They are added to the query before it is
                // materialized, so they run in the database.
                if (request.Data.DateFrom != null)
                {
                    data = data.Where(x => x.Czas >= request.Data.DateFrom);
                }
                if (request.Data.DateTo != null)
                {
                    data = data.Where(x => x.Czas <= request.Data.DateTo);
                }

                List<Emaile> emails = await data.ToListAsync();
                // Sender and recipient names come from the in-memory people list. FirstOrDefault
                // leaves a name null when no person's id matches Lid or Uid.
                resultData.Items = emails.Select(
                    email => new MessageItemDTO()
                    {
                        Id = email.Id,
                        To = people.Where(x => x.Id == email.Lid).Select(x => x.Imie + " " + x.Nazwisko).FirstOrDefault(),
                        From = people.Where(x => x.Id == email.Uid).Select(x => x.Imie + " " + x.Nazwisko).FirstOrDefault(),
                        Subject = email.Tytul,
                        Text = email.Tresc,
                        Time = email.Czas,
                        Show = false,
                    }).ToList();

                // Splits the search text on whitespace and lowercases each word. An email is kept
                // when any word appears in its body, recipient name or sender name; the subject is
                // not searched. For example, "Jan offer" keeps emails whose text contains "offer"
                // or whose To contains "jan".
                if (!string.IsNullOrEmpty(request.Data.SearchText))
                {
                    List<string> words = request.Data.SearchText.Split()
                        .Select(item => item.ToLowerInvariant().Trim())
                        .Where(item => !string.IsNullOrEmpty(item))
                        .ToList();
                    resultData.Items = resultData.Items
                        .Where(email => (!string.IsNullOrEmpty(email.Text) && words.Any(x => email.Text.ToLowerInvariant().Contains(x)))
                                            || (!string.IsNullOrEmpty(email.To) && words.Any(x => email.To.ToLowerInvariant().Contains(x)))
                                            || (!string.IsNullOrEmpty(email.From) && words.Any(x => email.From.ToLowerInvariant().Contains(x))))
                        .ToList();
                }

                // TotalItems is counted after the text filter but before pagination, so it covers
                // every match, not just the current page.
                resultData.Paginated.TotalItems = resultData.Items.Count();
                resultData.Paginated.ItemsPerPage = request.Paginated.ItemsPerPage;
                resultData.Paginated.CurrentPage = request.Paginated.Page;

                resultData.Items = resultData.Items.Paginate(request.Paginated.Page, request.Paginated.ItemsPerPage).ToList();
                return resultData;

            }
            catch (Exception ex)
            {
                // Logs the request's pagination and search data, then rethrows so callers receive
                // the original exception.
                _logger.LogError(ex, $"Błąd podczas wyszukiwania wiadomości e-mail Paginated = {request.Paginated}, Data = {request.Data}");
                throw;
            }
        }
    }
}
