/*
 * Repository contract for KomunikatyOdczyt, adding nothing beyond IBaseRepository.
 */
using ralrero.data.Models;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IKomunikatyOdczytsRepository : IBaseRepository<KomunikatyOdczyt>
    {
    }
}
