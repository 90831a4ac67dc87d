using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using System.Linq;

namespace ralrero.data.Services.Interfaces
{
    public interface ISesjaGoscieRepository : IBaseRepository<SesjeGoscie>
    {
        /// <summary>
        /// Untracked query over the session guest lists.
        /// </summary>
        IQueryable<SesjeGoscie> AsNoTracking();
    }
}
