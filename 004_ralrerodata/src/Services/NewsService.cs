/*
 * Returns the newest news entries whose Status is 2, mapped into DTOs with the date rendered as
 * text in a caller-chosen format. The arguments are checked first, then one no-tracking query
 * sorts the entries by time, newest first, and keeps the requested count.
 */
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.NewsDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services
{
    public sealed class NewsService : BaseService, INewsService
    {
        #region Constructors
        public NewsService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ILogger<NewsService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }
        #endregion
        #region Fields
        private readonly ILogger<NewsService> _logger;
        #endregion
        #region Methods
        public async Task<List<NewsItemDTO>> GetNewsItems(int quantity, string dateFormat)
        {
            // A quantity of zero passes this check and yields an empty list; a negative one throws
            // before any query runs.
            if (quantity < 0)
            {
                throw new InvalidDataException("Quanity could not be less nad 0");
            }

            if (string.IsNullOrEmpty(dateFormat))
            {
                throw new InvalidDataException("Please specify returned date format!");
            }

            // The Take comes after the sort so the limit keeps the newest entries; each date is
            // formatted inside the Select using dateFormat.
            return await _ralreRoRepository.Infosamorzads.Where(info => info.Status == 2)
                .AsNoTracking()
                .OrderByDescending(info => info.Czas)
                .Take(quantity)
                .Select(info => new NewsItemDTO()
                {
                    Id = info.Id,
                    Title = info.Tytul,
                    Date = info.Czas.ToString(dateFormat),
                    Link = info.Link
                }).ToListAsync();
        }
        #endregion
    }
}
