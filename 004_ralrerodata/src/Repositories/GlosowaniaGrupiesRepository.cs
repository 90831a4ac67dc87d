/*
 * Reads and copies GlosowaniaGrupy rows, which pair a voting Gid with a LudzieTypies Lid: one
 * method lists the type names for a Gid, the other clones a Gid's rows onto the newest voting of a
 * Pid.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public sealed class GlosowaniaGrupiesRepository
        : BaseRepository<GlosowaniaGrupy>,
            IGlosowaniaGrupiesRepository
{
        public GlosowaniaGrupiesRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    {
    }


    public async Task<List<string>> GetVotingsGroupsNames(int gid)
    {
        // Inner join, so rows whose Lid has no LudzieTypies match are dropped, and a null Nazwa
        // comes back as an empty string.
        return await Set
                  .Join(
                    _ralreroContext.LudzieTypies,
                    gg => gg.Lid,
                    lt => lt.Id,
                    (gg, lt) => new { gg, lt })
                  .Where(x => x.gg.Gid == gid)
                  .AsNoTracking()
                  .Select(x => x.lt.Nazwa ?? string.Empty)
                  .ToListAsync();
    }

    public void CopyFromDialogSave(object copyData)
    {
        // copyData is read by reflection and must expose int properties gid and pid, or the cast
        // or property access throws.
        int gid = (int)copyData.GetType().GetProperty("gid")!.GetValue(copyData)!;
        int pid = (int)copyData.GetType().GetProperty("pid")!.GetValue(copyData)!;
        // The highest Id among this Pid's votings is the copy target; with none, nothing is saved.
        int? newVotingId = _ralreroContext.Glosowania
            .Where(voting => voting.Pid == pid)
            .OrderByDescending(voting => voting.Id)
            .Select(voting => (int?)voting.Id)
            .FirstOrDefault();
        if (newVotingId == null)
        {
            return;
        }

        var groups = Set.Where(group => group.Gid == gid).AsNoTracking().ToList()
            .Select(group => new GlosowaniaGrupy { Gid = newVotingId, Lid = group.Lid });
        Set.AddRange(groups);
        _ralreroContext.SaveChanges();
    }
}
