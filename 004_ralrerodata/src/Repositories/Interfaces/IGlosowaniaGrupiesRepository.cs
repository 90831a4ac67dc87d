using ralrero.data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// Repository over GlosowaniaGrupy that adds one lookup returning names as strings.
    /// </summary>
    public interface IGlosowaniaGrupiesRepository : IBaseRepository<GlosowaniaGrupy>
    {
        Task<List<string>> GetVotingsGroupsNames(int git);
    }
}
