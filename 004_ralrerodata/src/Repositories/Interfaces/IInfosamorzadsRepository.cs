/*
 * Repository contract for Infosamorzad, adding nothing beyond IBaseRepository.
 */
using ralrero.data.Models;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IInfosamorzadsRepository : IBaseRepository<Infosamorzad>
    {
    }
}
