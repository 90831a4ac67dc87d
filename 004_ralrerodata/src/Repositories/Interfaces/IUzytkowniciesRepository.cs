using ralrero.data.DTOs;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.DTOs.UserDTO;
using ralrero.data.Models;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    /// <summary>
    /// Mixes async checks and counts with IQueryable projections into DTOs. Callers can still
    /// filter those projections before they execute.
    /// </summary>
    public interface IUzytkowniciesRepository : IBaseRepository<Uzytkownicy>
    {
        /// <summary>
        /// The two overloads differ only by requestUserId. Both take the requested login first.
        /// </summary>
        Task<bool> IsLoginIsAvailable(string requestLogin, int requestUserId);
        Task<bool> IsLoginIsAvailable(string requestLogin);
        /// <summary>
        /// Gets all users' count except services users (WHERE u.LudzieId > 0)
        /// </summary>
        /// <param name="cadenceId">cadence id</param>
        /// <param name="councilId">council id</param>
        /// <returns>count's result</returns>
        Task<int> CountAsyncWithoutServiceUsers(int cadenceId, int councilId);

        /// <summary>
        /// Get login for user.
        /// </summary>
        /// <param name="lid">user id</param>
        /// <returns>logins result</returns>
        IQueryable<Logowanium> GetUserLogins(int lid);

        /// <summary>
        /// Get personal's user additional information.
        /// </summary>
        /// <param name="lid">user id</param>
        /// <returns>personal info</returns>
        IQueryable<UzytkownicyLudzieDTO> GetUserPersonalInfo(int lid);

        /// <summary>
        /// Get administrator's mail
        /// </summary>
        /// <param name="kid">cadence id</param>
        /// <param name="rid">council id</param>
        /// <returns></returns>
        IQueryable<AdministratorDTO> GetAdministratorsForNewCadence(int kid, int rid);
        
    }
}
