/*
 * Checks session participants in the WidokSesjeUczestnicy set, on top of what the base repository
 * already offers for that entity.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public class WidokSesjeUczestniciesRepository : BaseRepository<WidokSesjeUczestnicy>,
                                                IWidokSesjeUczestniciesRepository
{
    public WidokSesjeUczestniciesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    public async Task<bool> ExistAllAsync(int sessionId, IEnumerable<int> requestIds)
    {
        // An empty request yields false, not the true that All would return for an empty sequence.
        if (!requestIds.Any())
        {
            return false;
        }

        // Loads into memory, untracked and in a single query, the Ids of every participant of the
        // session who has an active mandate.
        var participants = await Set
                                .Where(item => item.Sid          == sessionId
                                               && item.MandatAktywny == true)
                                .AsNoTracking()
                                .Select(item => item.Id)
                                .ToListAsync();

        // Every requested Id must be in that list. For example, with participants {3,5,7}, a
        // request of {3,7} gives true and {3,4} gives false; repeated Ids do not matter.
        return requestIds.All(id => participants.Contains(id));
    }
}
