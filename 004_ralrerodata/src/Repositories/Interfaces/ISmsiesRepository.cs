using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Models;
using System.Linq;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// GetByCadence returns a composable query of SmsUzytkownicyLudzieComputed rows, not Smsy
    /// entities.
    /// </summary>
    public interface ISmsiesRepository : IBaseRepository<Smsy>
    {
        /// <summary>
        /// Gets data for the message in tap Messages on the client's page.
        /// </summary>
        /// <param name="cadenceId">cadence id</param>
        /// <returns>groups and users</returns>
        IQueryable<SmsUzytkownicyLudzieComputed> GetByCadence(int cadenceId);
    }
}
