using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// BySessionId has two overloads. A call with two ints binds to (sessionId, lid), so passing a
    /// cadence id as the second argument is taken as lid. The single-agenda methods return
    /// LudzieTypy, but their batch counterparts taking agendaIds return computed DTOs, so results
    /// from the two are not interchangeable. GetAllRegistry, GetAllAttachemntsWithViewInRegistry
    /// and ByCadence return IQueryable, so callers can filter, sort or page before the query runs.
    /// The Task methods hand back results already loaded. AllNotBlockedGroupsByUserId and
    /// AllHaveSessionNotBlockedGroupsByUserId take lid first and cadenceId second, the reverse of
    /// most methods here. With both parameters typed int, a swapped call still compiles.
    /// </summary>
    public interface ILudzieTypiesRepository : IBaseRepository<LudzieTypy>
    {
        /// <summary>
        /// Get all groups by session ID
        /// </summary>
        /// <param name="sessionId"> session ID </param>
        /// <param name="cadenceId"> cadence ID </param>
        /// <param name="lid"> user ID</param>
        /// <returns> list of LudzieTypy</returns>
        Task<IEnumerable<LudzieTypy>> BySessionId(int sessionId, int cadenceId, int lid );

        /// <summary>
        /// Get all groups by session ID
        /// </summary>
        /// <param name="sessionId"> session ID</param>
        /// <param name="lid"> user ID</param>
        /// <returns> list of LudzieTypy</returns>
        Task<IEnumerable<LudzieTypy>> BySessionId(int sessionId, int lid);

        /// <summary>
        /// Gets the public group of a session
        /// </summary>
        /// <returns> LudzieTypy</returns>
        Task<LudzieTypy> BySessionIdForPublic(int sessionId);
        
        /// <summary> 
        /// Get responsible groups by session and agenda Ids 
        /// </summary>
        /// <param name="agendaId"> agenda id </param>
        /// <param name="cadenceId"> cadence id </param>
        /// <param name="lid"> user id </param>
        /// <returns> list of LudzieTypy</returns>
        Task<List<LudzieTypy>> ResponsibleGroupsByAgendaId(int agendaId, int cadenceId, int lid);

        /// <summary> 
        /// Get responsible groups by session and agenda Ids 
        /// </summary>
        /// <param name="agendaIds"> agenda ids </param>
        /// <param name="cadenceId"> cadence id </param>
        /// <param name="lid"> user id </param>
        /// <returns> list of grouups</returns>
        Task<List<LudzieTypyPunktyOdpowiedzialniComputed>> ResponsibleGroupsByAgendaIds(List<int> agendaIds, int cadenceId, int lid);

        /// <summary> 
        /// Get opinion groups by agenda Id 
        /// </summary>
        /// <param name="agendaId"> agenda id </param>
        /// <param name="cadenceId"> cadence id </param>
        /// <param name="lid"> user id </param>
        /// <returns> list of LudzieTypy</returns>
        Task<List<LudzieTypy>> OpinionGroupsByAgendaId(int agendaId, int cadenceId, int lid);

        /// <summary>
        /// Get opinion by all agenda
        /// </summary>
        /// <param name="agendaIds">agenda ids</param>
        /// <param name="cadenceId">cadence id</param>
        /// <param name="lid">user ids</param>
        /// <returns>list of groups</returns>
        Task<List<LudzieTypyPunktyOpiniujaComputed>> OpinionGroupsByAgendaIds(List<int> agendaIds, int cadenceId, int lid);

        /// <summary>
        /// Get all groups by user id
        /// </summary>
        /// <param name="userId"> user id </param>
        /// <param name="lid"> session id </param>
        /// <returns> list of LudzieTypy</returns>
        Task<IEnumerable<LudzieTypy>> ByUser(int userId, int lid);

        /// <summary>
        /// Get all groups with their session ids
        /// </summary>
        /// <param name="cadenceId">cadence id</param>
        /// <returns>groups with sessiosns</returns>
        Task<IEnumerable<LudzieTypySesjeGrupyDTO>> GetGroupsWithSessionsId(int cadenceId);

        /// <summary>
        /// Get all not block groups
        /// </summary>
        /// <param name="lid"> user id </param>
        /// <param name="cadenceId"> cadence id </param>
        /// <returns> list of LudzieTypy</returns>
        Task<IEnumerable<LudzieTypy>> AllNotBlockedGroupsByUserId(int lid, int cadenceId);

        /// <summary>
        ///  Get all not block groups that have meetings
        /// </summary>
        /// <param name="lid"> user id </param>
        /// <param name="cadenceId"> cadence id </param>
        /// <returns> list of LudzieTypy</returns>
        Task<IEnumerable<LudzieTypy>> AllHaveSessionNotBlockedGroupsByUserId(int lid,  int cadenceId);

        /// <summary>
        /// Get the cadence file registry
        /// </summary>
        /// <param name="cadenceId">cadence Id</param>
        /// <returns>registrateItem</returns>
        IQueryable<RegistryComputedDTO> GetAllRegistry(int cadenceId);

        /// <summary>
        /// Get cadence registry attachments that have registry to display
        /// </summary>
        /// <param name="cadenceId">cadence id</param>
        /// <returns>result</returns>
        IQueryable<RegistryComputedDTO> GetAllAttachemntsWithViewInRegistry(int cadenceId);
        
        /// <summary>
        /// Get groups by cadence
        /// </summary>
        /// <param name="cadenceId">cadence Id</param>
        /// <param name="lid">user's id</param>
        /// <returns>table with LudzieTypy</returns>
        IQueryable<LudzieTypy> ByCadence(int cadenceId, int lid);
    }
}
