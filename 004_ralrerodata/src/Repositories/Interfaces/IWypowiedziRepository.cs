/*
 * Adds GetByPoints, which loads Wypowiedzi rows for a list of ids.
 */
using ralrero.data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IWypowiedziRepository : IBaseRepository<Wypowiedzi>
    {
        Task<List<Wypowiedzi>> GetByPoints(List<int> ids);
    }
}
