using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using System.Collections.Generic;
using System.Linq;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// GetByClient takes a cadence id and returns a query of DTOs, so callers can filter or page
    /// before it runs.
    /// </summary>
    public interface IPunktiesRepository : IBaseRepository<Punkty>
    {
        /// <summary>
        /// List the points sessions from the client.
        /// </summary>
        /// <param name="cadenceId">id of the cadence.</param>
        /// <returns>Points and sessions name.</returns>
        IQueryable<PointsWithSessionNameDTO> GetByClient(int cadenceId);
    }
}
