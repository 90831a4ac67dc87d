/*
 * Builds Entity Framework Core queries over Sesje rows, mostly by inner-joining each session to
 * its SesjeGrupies rows on Id = Sid and keeping only rows whose Kid matches the caller's
 * cadenceId, with Aktywny true and Szablon false. Methods returning Task run their query at once
 * with ToListAsync. Methods returning IQueryable hand back a query that has not run yet, so
 * callers can add more filters before it executes. Every query uses AsNoTracking, so the entities
 * it returns are not change-tracked by the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using    Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories;
public sealed class SesjesRepository : BaseRepository<Sesje>, ISesjesRepository
{
    /// <summary>
    /// The context is handed to the base class, which supplies both Set (the Sesje query source)
    /// and _ralreroContext for the joins below.
    /// </summary>
    public SesjesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    /// <summary>
    /// Matches SesjeGrupies rows whose Lid equals groupId. There is no Distinct, so a session is
    /// returned once for each active matching SesjeGrupies row.
    /// </summary>
    public async Task<IEnumerable<Sesje>> GetSessionForGroups(int cadenceId, int groupId)
    {
        return await Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroup => sessionGroup.Sid,
                (session, sessionGroup) => new { session, sessionGroup }
            )
            .Where(item => item.session.Kid == cadenceId
                && item.session.Aktywny == true
                && item.session.Szablon == false)
            .Where(item => item.sessionGroup.Aktywny == true
                && item.sessionGroup.Lid == groupId)
            .AsNoTracking()
            .Select(item => item.session)
            .ToListAsync();
    }

    /// <summary>
    /// Passing a List&lt;int&gt; binds to this overload rather than the IEnumerable&lt;int&gt; one,
    /// so the caller gets an unexecuted query of session and group pairs instead of a materialised
    /// list.
    /// </summary>
    public IQueryable<SesjeSesjeGrupyComputed> GetSessionForGroups(int cadenceId, List<int> groupIds)
    {
        return Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroup => sessionGroup.Sid,
                (session, sessionGroup) => new { session, sessionGroup }
            )
            .Where(item => item.session.Kid == cadenceId
                && item.session.Aktywny == true
                && item.session.Szablon == false)
            .Where(item => item.sessionGroup.Aktywny == true
                && groupIds.Contains(item.sessionGroup.Lid.Value))
            .AsNoTracking()
            .Select(item => new SesjeSesjeGrupyComputed
            {
                Sesje = item.session,
                SesjeGrupy = item.sessionGroup
            });
    }

    /// <summary>
    /// Same filters as the List overload, but it returns only the sessions and runs the query
    /// immediately.
    /// </summary>
    public async Task<IEnumerable<Sesje>> GetSessionForGroups(int cadenceId, IEnumerable<int> groupsId)
    {
        return await Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroup => sessionGroup.Sid,
                (session, sessionGroup) => new { session, sessionGroup }
            )
            .Where(item => item.session.Kid == cadenceId
                && item.session.Aktywny == true
                && item.session.Szablon == false)
            .Where(item => item.sessionGroup.Aktywny == true
                && groupsId.Contains(item.sessionGroup.Lid.Value))
            .AsNoTracking()
            .Select(item => item.session)
            .ToListAsync();
    }

    /// <summary>
    /// Follows a chain of inner joins: SesjeGrupies.Lid to LudzieWTypaches.Tid to LudzieTypies.Id.
    /// A group with no LudzieWTypaches rows therefore yields no sessions.
    /// </summary>
    public async Task<IEnumerable<Sesje>> GetSessionsForRegistry(int cadenceId, int lid)
    {
        return await Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroups => sessionGroups.Sid,
                (session, sessionGroups) => new { session, sessionGroups }
            )
            .Join(
                _ralreroContext.LudzieWTypaches,
                join => join.sessionGroups.Lid,
                userGroups => userGroups.Tid,
                (join, userGroups) => new { join.session, join.sessionGroups, userGroups }
            )
            .Join(
                _ralreroContext.LudzieTypies,
                join => join.userGroups.Tid,
                group => group.Id,
                (join, group) => new { join.session, join.sessionGroups, join.userGroups, group }
            )
            .Where(item => item.group.Kid == cadenceId
                && item.group.Aktywny == true)
            .Where(item => !_ralreroContext.GrupyBlokada
                .Where(x => x.Uid == lid)
                .Select(x => x.Lid)
                .Contains(item.group.Id))
            .Where(item => item.session.Kid == cadenceId
                && item.session.Aktywny == true
                && item.session.Szablon == false)
            .Where(item => item.sessionGroups.Aktywny == true)
            .AsNoTracking()
            .Select(item => item.session)
            .Distinct()
            .ToListAsync();
    }

    /// <summary>
    /// A session matches if its Czas falls within [minDate, maxDate], or if its KoniecPosiedzenia
    /// is on or after minDate. So a session whose Czas is before minDate but whose
    /// KoniecPosiedzenia is on or after minDate is still included.
    /// </summary>
    public IQueryable<Sesje> GetAllSessions(int cadenceId, DateTime minDate, DateTime maxDate, List<int?> blocked)
    {
        return Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroups => sessionGroups.Sid,
                (session, sessionGroups) => new { session, sessionGroups }
            )
            .Where(session => session.session.Kid == cadenceId
                && session.session.Aktywny == true
                && session.session.Szablon == false)
            .Where(session => (session.session.Czas >= minDate && session.session.Czas <= maxDate)
                || (session.session.KoniecPosiedzenia >= minDate))
            .Where(session => !blocked.Contains(session.sessionGroups.Lid))
            .AsNoTracking()
            .Select(session => session.session)
            .Distinct();
    }

    /// <summary>
    /// Starts from SesjeGrupies and also inner-joins LudzieTypies on Lid. Unlike GetAllSessions, it
    /// additionally requires both the person group and the session group row to have Aktywny true.
    /// </summary>
    public IQueryable<Sesje> GetAllSessionsForIntegraion(int cadenceId, DateTime minDate, DateTime maxDate, List<int?> blocked)
    {
        return _ralreroContext.SesjeGrupies
            .Join(
                Set,
                sessionhGroup => sessionhGroup.Sid,
                session => session.Id,
                (sessionGroups, session) => new { session, sessionGroups })
            .Join(
                _ralreroContext.LudzieTypies,
                pair => pair.sessionGroups.Lid,
                personGroup => personGroup.Id,
                (pair, personGroup) => new { pair.session, pair.sessionGroups, personGroup })
            .Where(session => session.session.Kid == cadenceId
                && session.session.Aktywny == true
                && session.session.Szablon == false)
            .Where(session => (session.session.Czas >= minDate && session.session.Czas <= maxDate)
                || (session.session.KoniecPosiedzenia >= minDate))
            .Where(session => session.personGroup.Aktywny == true && session.sessionGroups.Aktywny == true)
            .Where(session => !blocked.Contains(session.sessionGroups.Lid))
            .AsNoTracking()
            .Select(session => session.session)
            .Distinct();
    }

    /// <summary>
    /// The date test differs from GetAllSessions. Any session whose KoniecPosiedzenia is on or
    /// before maxDate passes, whatever minDate is.
    /// </summary>
    public IQueryable<Sesje> GetAllArchiveSessions(int cadenceId, DateTime minDate, DateTime maxDate, List<int?> blocked)
    {
        return Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroups => sessionGroups.Sid,
                (session, sessionGroups) => new { session, sessionGroups }
            )
            .Where(session => session.session.Kid == cadenceId
                && session.session.Aktywny == true
                && session.session.Szablon == false)
            .Where(session => (session.session.Czas >= minDate && session.session.Czas <= maxDate) 
                || (session.session.KoniecPosiedzenia <= maxDate))
            .Where(session => !blocked.Contains(session.sessionGroups.Lid))
            .AsNoTracking()
            .Select(session => session.session)
            .Distinct()
            .OrderByDescending(session => session.Czas)
            .Take(10);
    }

    /// <summary>
    /// The same filters as the date-bounded overload, but with no date restriction.
    /// </summary>
    public IQueryable<Sesje> GetAllSessions(int cadenceId, IEnumerable<int?> blocked)
    {
        return Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroups => sessionGroups.Sid,
                (session, sessionGroups) => new { session, sessionGroups }
            )
            .Where(session => session.session.Kid == cadenceId
                && session.session.Aktywny == true
                && session.session.Szablon == false)
            .Where(session => !blocked.Contains(session.sessionGroups.Lid))
            .AsNoTracking()
            .Select(session => session.session)
            .Distinct();
    }

    /// <summary>
    /// Reads Sesje alone, with no join, and keeps only rows whose Szablon is true.
    /// </summary>
    public async Task<IEnumerable<Sesje>> GetAllSessionTemplates(int cadenceId)
    {
        return await Set.Where(session => session.Kid == cadenceId
            && session.Aktywny == true
            && session.Szablon == true)
            .Distinct()
            .AsNoTracking()
            .ToListAsync();
    }

    /// <summary>
    /// Returns one pair for each SesjeGrupies row of a session, with no Distinct. The Aktywny value
    /// of the group row is not filtered, so inactive group links are included.
    /// </summary>
    public IQueryable<SessionWithGroup> GetSessionWithGroups(int cadenceId)
    {
        return Set
            .Join(
                _ralreroContext.SesjeGrupies,
                session => session.Id,
                sessionGroup => sessionGroup.Sid,
                (session, sessionGroup) => new { session, sessionGroup }
            )
            .Where(item => item.session.Kid == cadenceId
                && item.session.Aktywny == true
                && item.session.Szablon == false)
            .AsNoTracking()
            .Select(item => new SessionWithGroup
            {
                Session = item.session,
                SessionGroup = item.sessionGroup
            }).AsQueryable();
    }
}
