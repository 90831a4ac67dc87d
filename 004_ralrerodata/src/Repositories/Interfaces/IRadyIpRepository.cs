/*
 * Adds a synchronous Update that takes rid and an ip string.
 */
using ralrero.data.Models;
namespace ralrero.data.Repositories.Interfaces
{
    public interface IRadyIpRepository : IBaseRepository<RadyIp>
    {
        void Update(int rid, string ip);
    }
}
