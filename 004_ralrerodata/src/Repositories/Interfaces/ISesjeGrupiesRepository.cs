/*
 * Lookups by cadence and session id: GetGroupForSession returns one SesjeGrupy, and
 * GetGroupListForSession returns a list of them.
 */
using ralrero.data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface ISesjeGrupiesRepository : IBaseRepository<SesjeGrupy>
    {
        Task<SesjeGrupy> GetGroupForSession(int cadenceId, int sessionId);
        Task<List<SesjeGrupy>> GetGroupListForSession(int cadenceId, int sessionId);
    }
}
