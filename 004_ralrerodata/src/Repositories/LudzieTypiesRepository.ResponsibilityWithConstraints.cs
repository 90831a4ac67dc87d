/*
 * Returns user types joined to their responsibility entries, where each pair links a user type Id
 * to an entry Gid. It keeps only types with the given cadence Kid that are flagged for sessions,
 * active and visible, and whose Id does not appear as Lid in any GrupyBlokada row with Uid equal
 * to lid. Entries must have a Pid listed in agendaIds.
 */
using System.Linq;
using ralrero.data.DataAccess;
using System.Collections.Generic;
using ralrero.data.DTOs.GroupDTO;
using Microsoft.EntityFrameworkCore;
using System.Threading.Tasks;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Models;

namespace ralrero.data.Repositories
{
    public sealed partial class LudzieTypiesRepository : BaseRepository<LudzieTypy>, ILudzieTypiesRepository
    {

        /// <summary>
        /// An empty agendaIds list yields an empty result. A type matching several entries appears
        /// once per entry.
        /// </summary>
        public async Task<List<LudzieTypyPunktyOdpowiedzialniComputed>> GetUserTypesResponsibilityWithConstraints(int cadenceId, int lid,
            List<int> agendaIds)
        {
            // AsNoTracking keeps the returned LudzieTypy and PunktyOdpowiedzialni entities out of
            // the context's change tracker, so editing them saves nothing.
            return await Set.Join(_ralreroContext.PunktyOdpowiedzialnis, userType => userType.Id,
                    responsibleGroup => responsibleGroup.Gid,
                    (userType, responsibleGroup) => new {userType, responsibleGroup})
                .Where(item => item.userType.Kid == cadenceId && item.userType.Posiedzenia == true &&
                               item.userType.Aktywny == true && item.userType.Widoczny == true &&
                               !_ralreroContext.GrupyBlokada.Where(x => x.Uid == lid)
                                   .Select(x => x.Lid).Contains(item.userType.Id))
                .Where(item => agendaIds.Contains(item.responsibleGroup.Pid.Value)).AsNoTracking()
                .Select(item => new LudzieTypyPunktyOdpowiedzialniComputed()
                {
                    LudzieTypy = item.userType, PunktyOdpowiedzialni = item.responsibleGroup
                })
                .ToListAsync();
        }
    }
}
