/*
 * Repository contract for DodajSms, adding nothing beyond IBaseRepository.
 */
using ralrero.data.Models;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IDodajSmsRepository : IBaseRepository<DodajSms>
    {
    }
}
