/*
 * Adds a synchronous lookup of Uchwaly rows for one agenda id.
 */
using ralrero.data.Models;
using System.Collections.Generic;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IUchwaliesRepository : IBaseRepository<Uchwaly>
    {
        IEnumerable<Uchwaly> ByAgendaId(int agendaId);
    }
}
