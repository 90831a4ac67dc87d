using ralrero.data.DTOs.GroupDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// Mixes IQueryable methods, which can be composed before enumeration, with Task methods that
    /// return loaded lists.
    /// </summary>
    public interface ILudziesRepository : IBaseRepository<Ludzie>
    {
        /// <summary>
        /// contactType is PeopleContactType: 1 phone, 2 email, 3 all contacts.
        /// </summary>
        IQueryable<Ludzie> GetByContactType(PeopleContactType contactType, int groupId);
        IQueryable<Ludzie> GetPeopleOnlyIfInUserTable(int groupId);

        /// <summary>
        /// Get people not etc block
        /// </summary>
        /// <param name="groupId">group id</param>
        /// <returns>list of people</returns>
        Task<List<Ludzie>> GetByGroup(int groupId);

        /// <summary>
        /// Get peolpe's ishort object by group ids
        /// </summary>
        /// <param name="groupIds">groups ids</param>
        /// <returns>People's ishort objects</returns>
        Task<List<LudzieLudzieWTypachComputed>> GetByGroups(List<int> groupIds);

        /// <summary>
        /// Get people with their session read state
        /// </summary>
        /// <returns> list of people</returns>
        IEnumerable<Tuple<Ludzie, UzytkownicySesjeOdczyt>> GetPeopleSessionRead(int sessionId);
        /// <summary>
        /// Get people by cadence
        /// </summary>
        /// <returns> list of people</returns>
        IQueryable<Ludzie> GetByCadence(int cadenceId);
        /// <summary>
        /// contactType is an int here, unlike GetByContactType. Passing a PeopleContactType needs a
        /// cast, for example (int)PeopleContactType.AllContacts, which is 3.
        /// </summary>
        IQueryable<Ludzie> GetByIdsAndContactType(IEnumerable<int> peopleIds, int contactType, int kid);

        /// <summary>
        /// Get min contact create date by cadence
        /// </summary>
        /// <param name="kid">cadence id</param>
        /// <returns>min date</returns>
        Task<DateTime?> GetMinCreateContactDateByCadence(int kid);
    }
}
