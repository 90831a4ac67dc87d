using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.Models;
using System.Collections.Generic;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// GetPresenceInTime is synchronous and returns a built list, unlike the async base lookups.
    /// </summary>
    public interface IObecnoscCzasRepository : IBaseRepository<ObecnoscCza>
    {
        /// <summary>
        /// Get presence in time
        /// </summary>
        /// <param name="sid">session id</param>
        /// <returns>time statistic</returns>
        List<PresenceItemTimeDTO> GetPresenceInTime(int sid);
    }
}
