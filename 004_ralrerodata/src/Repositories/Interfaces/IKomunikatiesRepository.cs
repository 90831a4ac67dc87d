using ralrero.data.DTOs.MessageDTO;
using ralrero.data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// GetAll(int) overloads the base GetAll(). A call without an id resolves to the base method,
    /// which takes no cadence id. The date-range method returns calendar DTOs, not entities.
    /// </summary>
    public interface IKomunikatiesRepository : IBaseRepository<Komunikaty>
    {
        /// <summary>
        /// Get announcements between dates
        /// </summary>
        /// <param name="minDate">Start date</param>
        /// <param name="maxDate">End date</param>
        /// <param name="cadenceId">Cadence Id</param>
        /// <returns>List with informations</returns>
        Task<List<AnnouncementCalendarDTO>> GetAlBeetween(DateTime minDate, DateTime maxDate, int cadenceId);

        /// <summary>
        /// Get all announcements
        /// </summary>
        /// <param name="cadenceId"> cadence id </param>
        /// <returns>List with informations</returns>
        IQueryable<Komunikaty> GetAll(int cadenceId);
    }
}
