/*
 * Extends the inherited Uchwaly repository with a lookup of Uchwaly rows linked to one agenda
 * through PunktyZalacznikis entries.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
namespace ralrero.data.Repositories;

public sealed class UchwaliesRepository : BaseRepository<Uchwaly>, IUchwaliesRepository
{
    public UchwaliesRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    { }

    /// <summary>
    /// Keeps rows whose Zid matches an attachment with Typ 1 and Pid equal to agendaId; because the
    /// result is returned as IEnumerable, any further filtering by the caller runs in memory.
    /// </summary>
    public IEnumerable<Uchwaly> ByAgendaId(int agendaId) =>
        _ralreroContext.Uchwalies.Join(_ralreroContext.PunktyZalacznikis, register => register.Zid, pointAttach => pointAttach.Id, (register, pointAttach) => new { register, pointAttach })
            .Where(item => item.pointAttach.Typ == 1 && item.pointAttach.Pid == agendaId)
            .Select(item => item.register)
            .AsNoTracking();


}
