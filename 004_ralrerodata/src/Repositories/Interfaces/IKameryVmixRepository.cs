/*
 * Repository contract for KameryVmix, adding nothing beyond IBaseRepository.
 */
using ralrero.data.Models;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IKameryVmixRepository : IBaseRepository<KameryVmix>
    {
    }
}
