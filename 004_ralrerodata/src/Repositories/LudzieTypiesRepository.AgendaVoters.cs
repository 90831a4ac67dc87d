/*
 * Reads, without change tracking, the user types allowed to vote on agenda items in one cadence.
 * Both queries keep only user types that are active, visible and flagged for meetings, and drop
 * any whose Id is listed as Lid in a GrupyBlokada row whose Uid equals the lid argument.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;

public sealed partial class LudzieTypiesRepository : BaseRepository<LudzieTypy>, ILudzieTypiesRepository
{
    /// <summary>
    /// Joins user types to responsible rows on Id equal to Gid, so a user type appears once per
    /// matching row for the agenda item.
    /// </summary>
    public async Task<List<LudzieTypy>> GetAllAgendaVotersExceptBlockedUser(int cadenceId, int lid, int agendaId)
    {
        return await Set.Join(_ralreroContext.PunktyOdpowiedzialnis, 
                (userType => userType.Id), 
                (responsibleGroup => responsibleGroup.Gid),
                (userType, responsibleGroup) => new {userType, responsibleGroup})
            .Where(item => item.userType.Kid == cadenceId && item.userType.Posiedzenia == true && item.userType.Aktywny == true && item.userType.Widoczny == true)
            .Where(item => !_ralreroContext.GrupyBlokada.Where(x => x.Uid == lid).Select(x=> x.Lid).Contains(item.userType.Id))
            .Where(item => item.responsibleGroup.Pid == agendaId)
            .Select(item=> item.userType)
            .AsNoTracking()
            .ToListAsync();
    }

    /// <summary>
    /// Returns one pair per matching opinion row, so a user type with opinions on several of the
    /// given agenda items appears several times; an empty agendaIds list yields no rows.
    /// </summary>
    public async Task<List<LudzieTypyPunktyOpiniujaComputed>> GetAllAgendaVotersWithoutBlockedUser(int cadenceId, int lid, List<int> agendaIds)
    {
        // The join matches user type Id against the opinion row's Lid.
        var visibleGroupOpinions = Set.Join(_ralreroContext.PunktyOpiniujas,
                (userType => userType.Id),
                (opinionGroup => opinionGroup.Lid),
                ((userType, opinionGroup) =>
                    new { userType, opinionGroup}))
            .Where(item =>
                item.userType.Kid == cadenceId && item.userType.Posiedzenia == true && item.userType.Aktywny == true &&
                item.userType.Widoczny == true);

        return await visibleGroupOpinions.Where(item => !_ralreroContext.GrupyBlokada.Where(x => x.Uid == lid).Select(x => x.Lid)
                .Contains(item.userType.Id))
            .Where(item => agendaIds.Contains(item.opinionGroup.Pid.Value))
            .Select(item => new LudzieTypyPunktyOpiniujaComputed()
            {
                LudzieTypy = item.userType,
                PunktyOpiniuja = item.opinionGroup
            })
            .AsNoTracking().ToListAsync();
    }
}
