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

        /// <summary>
        /// Copies the groups of voting gid to the newest voting of point pid, the one that the copy
        /// dialog has just saved. copyData carries gid and pid as int properties.
        /// </summary>
        void CopyFromDialogSave(object copyData);
    }
}
