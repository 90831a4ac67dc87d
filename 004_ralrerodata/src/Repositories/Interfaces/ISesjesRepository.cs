using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface ISesjesRepository : IBaseRepository<Sesje>
    {
        /// <summary>
        /// Takes cadenceId and lid and returns sessions already loaded, not a query.
        /// </summary>
        Task<IEnumerable<Sesje>> GetSessionsForRegistry(int cadenceId, int lid);

        /// <summary>
        /// Get specific sessions
        /// </summary>
        /// <param name="cadenceId">Cadence Id</param>
        /// <param name="groupId">Group Id</param>
        /// <returns></returns>
        Task<IEnumerable<Sesje>> GetSessionForGroups(int cadenceId, int groupId);
        /// <summary>
        /// A List&lt;int&gt; argument binds to this IQueryable overload, since List&lt;int&gt; is
        /// more specific than IEnumerable&lt;int&gt;. An int[] or other IEnumerable&lt;int&gt;
        /// reaches the Task overload below.
        /// </summary>
        IQueryable<SesjeSesjeGrupyComputed> GetSessionForGroups(int cadenceId, List<int> groupIds);
        Task<IEnumerable<Sesje>> GetSessionForGroups(int cadenceId, IEnumerable<int> groupsId);

        /// <summary>
        /// Get All sessions WHERE datetime >= minDate AND datetime <= maxDate    
        /// </summary>      
        /// <param name="cadenceId">Cadence Id</param>
        /// <param name="minDate">Data min</param>
        /// <param name="maxDate">Data max</param>
        /// <param name="blocked">null - use all sessions</param>
        IQueryable<Sesje> GetAllSessions(int cadenceId, DateTime minDate, DateTime maxDate, List<int?> blocked);
        IQueryable<Sesje> GetAllSessionsForIntegraion(int cadenceId, DateTime minDate, DateTime maxDate, List<int?> blocked);
        /// <summary>
        /// Get All archive sessions WHERE datetime >= minDate AND datetime <= maxDate    
        /// </summary>      
        /// <param name="cadenceId">Cadence Id</param>
        /// <param name="minDate">Data min</param>
        /// <param name="maxDate">Data max</param>
        /// <param name="blocked">null - use all sessions</param>
        IQueryable<Sesje> GetAllArchiveSessions(int cadenceId, DateTime minDate, DateTime maxDate, List<int?> blocked);

        /// <summary>
        /// This undated overload accepts any IEnumerable&lt;int?&gt; for blocked. The dated
        /// overloads require a List&lt;int?&gt;.
        /// </summary>
        IQueryable<Sesje> GetAllSessions(int cadenceId, IEnumerable<int?> blocked);
        /// <summary>
        /// Get All session templates
        /// </summary>
        /// <param name="cadenceId">Cadence Id</param>
        /// <returns></returns>
        Task<IEnumerable<Sesje>> GetAllSessionTemplates(int cadenceId);

        /// <summary>
        /// Gets sessions with group 
        /// </summary>
        /// <param name="cadenceId"></param>
        /// <returns></returns>
        IQueryable<SessionWithGroup> GetSessionWithGroups(int cadenceId);
    }
}
