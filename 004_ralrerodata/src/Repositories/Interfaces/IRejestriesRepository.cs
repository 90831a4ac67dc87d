using ralrero.data.Models;
using System.Linq;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IRejestriesRepository : IBaseRepository<Rejestry>
    {
        /// <summary>
        /// Untracked query over the registry entries.
        /// </summary>
        IQueryable<Rejestry> AsNoTracking();
    }
}
