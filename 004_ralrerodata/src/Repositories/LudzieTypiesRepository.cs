/*
 * Repository queries over the people-type groups and their per-session and per-agenda settings
 * rows, each written as one Entity Framework Core query on the shared context inherited from
 * BaseRepository. Most methods narrow the result to a single group id, lid. They then test or join
 * the settings collection by session, agenda item and cadence, and keep rows only where Liczba is
 * positive. The two blockage methods take lid from RalreroDbContextCore rather than from their
 * argument and test for one fixed combination of setting values.
 */
using ralrero.common.Extensions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories
{
    public sealed partial class LudzieTypiesRepository : BaseRepository<LudzieTypy>, ILudzieTypiesRepository
    {
        /// <summary>
        /// Only forwards the context to the base class, which exposes it as _ralreroContext for
        /// every query below.
        /// </summary>
        public LudzieTypiesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
        public async Task<IEnumerable<LudzieTypy>> BySessionId(int sessionId, int cadenceId, int lid)
        {
            // Only the first settings row matching the session, cadence and group is tested, so
            // when several rows match, which one decides is not fixed by any ordering. A group
            // with no matching row yields no value to compare and is not returned. The Include
            // loads all of the group's settings, not just the matching one.
            return await _ralreroContext.LudzieTypies
                .Include(lt => lt.LudzieTypyOpiniujacyUstawienia)
                .Where(lt => lt.LudzieTypyOpiniujacyUstawienia.Where(lto => lto.PunktySesjiId == sessionId && lto.SlownikKadencjiId == cadenceId && lto.LudzieTypyId == lt.Id).FirstOrDefault().Liczba > 0)
                .Where(lt => lt.Id == lid)
                .ToListAsync();
        }
        /// <summary>
        /// Same as the three-argument overload but ignores cadence, so a settings row from any
        /// cadence for the session can be the one tested.
        /// </summary>
        public async Task<IEnumerable<LudzieTypy>> BySessionId(int sessionId, int lid)
        {
            return await _ralreroContext.LudzieTypies
                .Include(lt => lt.LudzieTypyOpiniujacyUstawienia)
                .Where(lt => lt.LudzieTypyOpiniujacyUstawienia.Where(lto => lto.PunktySesjiId == sessionId && lto.LudzieTypyId == lt.Id).FirstOrDefault().Liczba > 0)
                .Where(lt => lt.Id == lid)
                .ToListAsync();
        }
        public async Task<LudzieTypy> BySessionIdForPublic(int sessionId)
        {
            // Ignores lid and always looks at the group whose id is enGroups.Builders. It returns
            // null when that group has no qualifying setting for the session.
            return await _ralreroContext.LudzieTypies
                .Include(lt => lt.LudzieTypyOpiniujacyUstawienia)
                .Where(lt => lt.LudzieTypyOpiniujacyUstawienia.Where(lto => lto.PunktySesjiId == sessionId && lto.LudzieTypyId == lt.Id).FirstOrDefault().Liczba > 0)
                .Where(lt => lt.Id == (int)enGroups.Builders)
                .FirstOrDefaultAsync();
        }
        public async Task<List<LudzieTypy>> ResponsibleGroupsByAgendaId(int agendaId, int cadenceId, int lid)
        {
            // The group qualifies only if a settings row matches agenda, cadence and a positive
            // Liczba. The projected group is a new, untracked object carrying only the listed
            // columns.
            return await (from lt in _ralreroContext.LudzieTypies
                          where lt.Id == lid && lt.LudzieTypyOpiniujacyUstawienia.Where(ust => ust.PunktAgendyId == agendaId && ust.SlownikKadencjiId == cadenceId && ust.Liczba > 0).Count() > 0
                          select new LudzieTypy
                          {
                              // The attached settings are filtered by agenda and Liczba alone, so
                              // rows from other cadences for the same agenda item are included
                              // too.
                              Id = lt.Id,
                              Nazwa = lt.Nazwa,
                              Rodzaj = lt.Rodzaj,
                              ArmId = lt.ArmId,
                              RalreroId = lt.RalreroId,
                              OwnerId = lt.OwnerId,
                              LudzieTypyOpiniujacyUstawienia = lt.LudzieTypyOpiniujacyUstawienia.Where(x => x.PunktAgendyId == agendaId && x.Liczba > 0).ToList()
                          }).ToListAsync();
        }
        public async Task<List<LudzieTypyPunktyOdpowiedzialniComputed>> ResponsibleGroupsByAgendaIds(List<int> agendaIds, int cadenceId, int lid)
        {
            // Joins on the agenda item's OdpowiedzialnyId, giving one row per responsible agenda
            // item. For example, agendaIds [5, 9], both assigned to group lid in the cadence, give
            // two rows with PunktId 5 and 9. An empty agendaIds list returns no rows.
            return await (from lt in _ralreroContext.LudzieTypies
                          join pa in _ralreroContext.PunktyAgenda on lt.Id equals pa.OdpowiedzialnyId
                          where pa.SlownikKadencjiId == cadenceId && agendaIds.Contains(pa.Id) && lt.Id == lid
                          select new LudzieTypyPunktyOdpowiedzialniComputed
                          {
                              Id = lt.Id,
                              Nazwa = lt.Nazwa,
                              ArmId = lt.ArmId,
                              RalreroId = lt.RalreroId,
                              OwnerId = lt.OwnerId,
                              Rodzaj = lt.Rodzaj,
                              PunktId = pa.Id
                          }).ToListAsync();
        }
        public async Task<List<LudzieTypy>> OpinionGroupsByAgendaId(int agendaId, int cadenceId, int lid)
        {
            // Same query and projection as ResponsibleGroupsByAgendaId. Here the match is read as
            // the group giving an opinion on the agenda item.
            return await (from lt in _ralreroContext.LudzieTypies
                          where lt.Id == lid && lt.LudzieTypyOpiniujacyUstawienia.Where(ust => ust.PunktAgendyId == agendaId && ust.SlownikKadencjiId == cadenceId && ust.Liczba > 0).Count() > 0
                          select new LudzieTypy
                          {
                              // As above, the attached settings are not narrowed by cadence.
                              Id = lt.Id,
                              Nazwa = lt.Nazwa,
                              Rodzaj = lt.Rodzaj,
                              ArmId = lt.ArmId,
                              RalreroId = lt.RalreroId,
                              OwnerId = lt.OwnerId,
                              LudzieTypyOpiniujacyUstawienia = lt.LudzieTypyOpiniujacyUstawienia.Where(x => x.PunktAgendyId == agendaId && x.Liczba > 0 ).ToList()
                          }).ToListAsync();
        }
        public async Task<List<LudzieTypyPunktyOpiniujaComputed>> OpinionGroupsByAgendaIds(List<int> agendaIds, int cadenceId, int lid)
        {
            // One row per qualifying settings row, not per group. The nullable PunktAgendyId and
            // Liczba are cast to int in the projection.
            return await (from lt in _ralreroContext.LudzieTypies
                          join lto in _ralreroContext.LudzieTypyOpiniujacyUstawienia on lt.Id equals lto.LudzieTypyId
                          where lto.SlownikKadencjiId == cadenceId && agendaIds.Contains((int)lto.PunktAgendyId) && lt.Id == lid && lto.Liczba > 0
                          select new LudzieTypyPunktyOpiniujaComputed
                          {
                              Id = lt.Id,
                              Nazwa = lt.Nazwa,
                              ArmId = lt.ArmId,
                              RalreroId = lt.RalreroId,
                              OwnerId = lt.OwnerId,
                              Rodzaj = lt.Rodzaj,
                              PunktId = (int)lto.PunktAgendyId,
                              Liczba = (int)lto.Liczba
                          }).ToListAsync();
        }
        public async Task<IEnumerable<LudzieTypySesjeGrupyDTO>> GetGroupsWithSessionsId(int cadenceId)
        {
            // Not limited to any group id: every group that has a settings row in the cadence is
            // paired with that row's session id.
            var groups = from l in _ralreroContext.LudzieTypies
                         join lto in _ralreroContext.LudzieTypyOpiniujacyUstawienia
                              on l.Id equals lto.LudzieTypyId
                         where (lto.SlownikKadencjiId == cadenceId)
                         select new LudzieTypySesjeGrupyDTO { LudzieTypyId = l.Id, PunktySesjiId = (int)lto.PunktSesjiId };

            // Distinct removes repeated group and session pairs, since several settings rows can
            // share both.
            return await groups.Distinct().ToListAsync();
        }
        public async Task<IEnumerable<LudzieTypy>> ByUser(int userId, int lid)
        {
            // Membership comes from the link table and must match both the user and the same lid
            // on the link row. If several such link rows exist, the group is returned once per
            // row.
            return await (from lt in _ralreroContext.LudzieTypies
                join lmlt in _ralreroContext.LinkLudzieTypyLudzie
                    on lt.Id equals lmlt.LudzieTypyId
                where lmlt.LudzieId == userId
                where lt.Id == lid
                where lmlt.LId == lid
                select lt
                ).ToListAsync();
        }

        public async Task<IEnumerable<LudzieTypy>> AllNotBlockedGroupsByUserId(int lid, int cadenceId)
        {
            // The lid argument is replaced by RalreroDbContextCore.Lid, so the value a caller
            // passes has no effect here.
            lid = RalreroDbContextCore.Lid;
                const int blockagePunktDnia = 42738;
                const int blockageSesja = 1;
                const string blockageOpinion = "NN";
                const int blockageLudzieType = (int)LudzieTypy.enLudzie.Vipy;
                const int blockageTypOpinii = 0;
            const bool blockageBoV = true;
            // Returns the lid group, in a list of at most that one group, only when one of its
            // settings rows has every blockage value above, the given cadence and a positive
            // Liczba. Otherwise the list is empty.
            return await (
               from lt in _ralreroContext.LudzieTypies
               where lt.LudzieTypyOpiniujacyUstawienia
                       .Any(ust =>
                       ust.PunktAgendyId == blockagePunktDnia
                       && ust.PunktSesjiId == blockageSesja
                       && ust.Opinia == blockageOpinion
                       && ust.LudzieTypyId == blockageLudzieType
                       && ust.Typ == blockageTypOpinii
                       && ust.BoV == blockageBoV
                       && ust.SlownikKadencjiId == cadenceId
                       && ust.Liczba > 0)
                       && lt.Id == lid
               select lt).ToListAsync();
        }

        public async Task<IEnumerable<LudzieTypy>> AllHaveSessionNotBlockedGroupsByUserId(int lid, int cadenceId)
        {
            // As in AllNotBlockedGroupsByUserId, the lid argument is replaced by
            // RalreroDbContextCore.Lid.
            lid = RalreroDbContextCore.Lid;
            // Same fixed values as in AllNotBlockedGroupsByUserId; a change to one set has to be
            // made in the other as well.
            const int blockagePunktDnia = 42738;
            const int blockageSesja = 1;
            const string blockageOpinion = "NN";
            const int blockageLudzieType = (int)LudzieTypy.enLudzie.Vipy;
            const int blockageTypOpinii = 0;
            const bool blockageBoV = true;
            // The second from clause acts as a SelectMany, so the group is returned once per
            // matching settings row rather than once in all. The Include loads every setting of
            // the group, not only the matching ones.
            return await (
               from lt in _ralreroContext.LudzieTypies.Include(o => o.LudzieTypyOpiniujacyUstawienia)
               from lto in lt.LudzieTypyOpiniujacyUstawienia.Where(
                       ust =>
                       ust.PunktAgendyId == blockagePunktDnia
                       && ust.PunktSesjiId == blockageSesja
                       && ust.Opinia == blockageOpinion
                       && ust.LudzieTypyId == blockageLudzieType
                       && ust.Typ == blockageTypOpinii
                       && ust.BoV == blockageBoV
                       && ust.SlownikKadencjiId == cadenceId
                       && ust.Liczba > 0)
               where lt.Id == lid
               select lt).ToListAsync();
        }
    }
}
