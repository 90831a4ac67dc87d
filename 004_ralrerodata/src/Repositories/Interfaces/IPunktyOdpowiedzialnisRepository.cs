/*
 * Repository contract for PunktyOdpowiedzialni, adding nothing beyond IBaseRepository.
 */
using ralrero.data.Models;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IPunktyOdpowiedzialnisRepository : IBaseRepository<PunktyOdpowiedzialni>
    {
    }
}
