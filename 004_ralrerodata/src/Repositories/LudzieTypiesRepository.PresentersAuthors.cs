/*
 * Three read-only queries return LudzieTypy rows for a cadence, each joining Set by Id to another
 * table's Lid. Every query requires Kid to equal cadenceId and the Posiedzenia, Aktywny and
 * Widoczny flags to be true. The first two also drop any Id listed as Lid in GrupyBlokada rows
 * whose Uid equals lid, then differ only in how agenda Pid values are matched. AsNoTracking means
 * edits to returned entities are not saved through the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public sealed partial class LudzieTypiesRepository : BaseRepository<LudzieTypy>, ILudzieTypiesRepository
{

    /// <summary>
    /// The join yields one row per matching PunktyOpiniujas row, so the same LudzieTypy can appear
    /// more than once if several rows share its Id as Lid and agendaId as Pid.
    /// </summary>
    public async Task<List<LudzieTypy>> GetPresentersAuthorsAsync(int cadenceId, int lid, int agendaId)
    {
        return await Set
            .Join(_ralreroContext.PunktyOpiniujas,
                userType => userType.Id,
                opinionGroup => opinionGroup.Lid,
                (userType, opinionGroup) => new { userType, opinionGroup })
            .Where(item =>
            item.userType.Kid == cadenceId
            && item.userType.Posiedzenia == true
            && item.userType.Aktywny == true
            && item.userType.Widoczny == true
            && !_ralreroContext.GrupyBlokada
                    .Where(x => x.Uid == lid)
                    .Select(x => x.Lid)
                    .Contains(item.userType.Id))
            .Where(item => item.opinionGroup.Pid == agendaId)
            .AsNoTracking()
            .Select(item => item.userType)
            .ToListAsync();
    }

    /// <summary>
    /// Returns one flattened item per join row, mixing LudzieTypy fields with Computed and
    /// LidWeryfikujacyGlosowanie from the joined row.
    /// </summary>
    public async Task<List<LudzieTypyPunktyOpiniujaComputed>> GetPresentersAuthorsWithComputedAsync(int cadenceId, int lid, List<int> agendaIds)
    {
        return await Set
            .Join(_ralreroContext.PunktyOpiniujas,
                userType => userType.Id,
                opinionGroup => opinionGroup.Lid,
                (userType, opinionGroup) => new { userType, opinionGroup })
            .Where(item =>
                item.userType.Kid == cadenceId
                && item.userType.Posiedzenia == true
                && item.userType.Aktywny == true
                && item.userType.Widoczny == true
                && !_ralreroContext.GrupyBlokada
                        .Where(x => x.Uid == lid)
                        .Select(x => x.Lid)
                        .Contains(item.userType.Id))
            .Where(item => item.opinionGroup.Pid != null && agendaIds.Contains(item.opinionGroup.Pid ?? 0))
            .AsNoTracking()
            .Select(item => new LudzieTypyPunktyOpiniujaComputed()
            {
                Id = item.userType.Id,
                Nazwa = item.userType.Nazwa,
                Computed = item.opinionGroup.Computed,
                Junior = item.userType.Junior,
                LidWeryfikujacyGlosowanie = item.opinionGroup.LidWeryfikujacyGlosowanie
            })
            .ToListAsync();
    }

    /// <summary>
    /// Unlike the other two queries, this one applies no GrupyBlokada exclusion. It also requires
    /// the joined SesjeGrupies row to be Aktywny.
    /// </summary>
    public async Task<IEnumerable<LudzieTypySesjeGrupyDTO>> GetPresentersSessionGroupAuthorsWithDetailsAsync(int cadenceId)
    {
        return await Set
            .Join(_ralreroContext.SesjeGrupies,
                userType => userType.Id,
                sessionGroup => sessionGroup.Lid,
                (userType, sessionGroup) => new { userType, sessionGroup })
            .Where(item => item.userType.Kid == cadenceId
                           && item.userType.Aktywny == true
                           && item.userType.Widoczny == true
                           && item.userType.Posiedzenia == true
                           && item.sessionGroup.Aktywny == true)
            .AsNoTracking()
            .Select(item => new LudzieTypySesjeGrupyDTO()
            {
                Id = item.userType.Id,
                NazwaGrupy = item.userType.Nazwa,
                NazwaPosiedzeniaDefault = item.userType.NazwaPosiedzenia,
                Sid = item.sessionGroup.Sid
            })
            .ToListAsync();
    }
}
