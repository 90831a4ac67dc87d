/*
 * Lists bug-report types and stores new reports stamped with the caller's user, cadence and
 * council ids and the local time. Create checks the type before the description, writes the row,
 * and builds its answer from the row the repository returns.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services
{
    /// <summary>
    /// Bug reports sent by users (ReportBug), with their types (ReportBugType).
    /// </summary>
    public class ReportBugService : BaseService, IReportBugService
    {
        private readonly ILogger<ReportBugService> _logger;

        public ReportBugService(
            IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IExecutionTimeMeasure measure,
            ILogger<ReportBugService> logger) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
        }

        public IEnumerable<ReportBugTypeDTO> GetAllTypes()
        {
            // Only types with Id above 0 are listed, in id order; the query runs synchronously
            // through ToList.
            return _ralreRoRepository.ReportBugType
                .Where(item => item.Id > 0)
                .OrderBy(item => item.Id)
                .Select(item => new ReportBugTypeDTO { Id = item.Id, Name = item.Nazwa })
                .AsNoTracking()
                .ToList();
        }

        public async Task<ReportBugDTO> Create(ReportBugDTO request, UserDTO currentUser)
        {
            try
            {
                // The type is checked first, so an unknown type is reported even when the
                // description is also empty.
                if (!await _ralreRoRepository.ReportBugType.AnyAsync(item => item.Id == request.TypeId))
                {
                    throw new NotFoundException("Cannot find report type with given data");
                }

                if (string.IsNullOrWhiteSpace(request.Description))
                {
                    throw new InvalidDataException("Description should not be empty");
                }

                // Id and the other returned values are read from the row that AddAsync gives back,
                // not from the request.
                var report = await _ralreRoRepository.ReportBug.AddAsync(new ReportBug
                {
                    Typ = request.TypeId,
                    Opis = request.Description,
                    Uid = currentUser.Id,
                    Kid = currentUser.Kid,
                    Rid = currentUser.Rid,
                    Czas = DateTime.Now
                });

                return new ReportBugDTO { Id = report.Id, TypeId = report.Typ, Description = report.Opis, Date = report.Czas };
            }
            catch (Exception ex)
            {
                // Validation exceptions pass through here too, so they are logged as well before
                // the rethrow.
                _logger.LogError(ex, nameof(Create));
                throw;
            }
        }
    }
}
