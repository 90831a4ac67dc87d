/*
 * Adds ExistAllAsync, which takes a session id and a set of request ids and returns a bool.
 */
using ralrero.data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IWidokSesjeUczestniciesRepository : IBaseRepository<WidokSesjeUczestnicy>
    {
        Task<bool> ExistAllAsync(int sessionId, IEnumerable<int> requestIds);
    }
}
