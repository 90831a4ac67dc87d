/*
 * Declares two ways to update a session's edit time: by session id together with the caller, or by
 * point id alone.
 */
using ralrero.data.DTOs.GlobalDTO;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface ISessionCommonService
    {
        Task UpdateSessionEditTime(int sessionId, UserDTO currentUser);
        Task UpdateSessionEditTimeByPoint(int pointId);
    }
}
