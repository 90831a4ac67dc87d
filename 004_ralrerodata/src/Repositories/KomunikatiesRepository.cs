/*
 * Reads Komunikaty rows for one Kid value, keeping only those whose Status is above 1. One method
 * runs the query and turns dated rows into calendar DTOs; the other returns a query the caller
 * runs later.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public sealed class KomunikatiesRepository : BaseRepository<Komunikaty>, IKomunikatiesRepository 
{
    /// <inheritdoc />
    public KomunikatiesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }

    /// <summary>
    /// Both date bounds are inclusive, so a row whose Termin equals maxDate is returned. Rows with
    /// no Termin are left out, and the query runs against the database when awaited.
    /// </summary>
    public async Task<List<AnnouncementCalendarDTO>> GetAlBeetween(DateTime minDate, DateTime maxDate, int cadenceId)
    {
       return await Set.Where(announcement => announcement.Kid == cadenceId && announcement.Status > 1)
           .Where(announcement => announcement.Termin != null && announcement.Termin >= minDate && announcement.Termin <= maxDate)
            .OrderByDescending(announcement => announcement.Czas).AsNoTracking()
            .Select(announcement => new AnnouncementCalendarDTO()
            {
                Id = announcement.Id,
                Date = announcement.Termin,
                Name = announcement.Temat
            })
            .Distinct().ToListAsync();
    }

    /// <summary>
    /// Nothing is read until the caller enumerates the result; the context does not track the
    /// loaded entities, so changes to them are not picked up.
    /// </summary>
    public IQueryable<Komunikaty> GetAll(int cadenceId)
    {
        return Set.Where(announcement => announcement.Kid == cadenceId && announcement.Status > 1)
            .Select(announcement => announcement)
            .Distinct().OrderByDescending(announcement => announcement.Status)
            .ThenByDescending(announcement => announcement.Id).AsNoTracking();
    }
}
