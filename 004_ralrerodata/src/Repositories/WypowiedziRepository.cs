/*
 * Reads Wypowiedzi statements for a set of point ids, untracked, in addition to the base
 * repository's generic access.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public sealed class WypowiedziRepository : BaseRepository<Wypowiedzi>,
                                           IWypowiedziRepository
{
    public WypowiedziRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    /// <summary>
    /// Returns statements whose Pid, cast to int, is in ids and whose Status is above zero. For
    /// example, ids [4,9] keeps rows of points 4 or 9 with Status 1 and drops rows with Status 0.
    /// An empty ids list gives an empty result.
    /// </summary>
    public async Task<List<Wypowiedzi>> GetByPoints(List<int> ids)
    {
        return await Set
                       .AsNoTracking()
                       .Where(statement => ids.Contains((int)statement.Pid) && statement.Status > 0)
                       .ToListAsync();
    }
}
