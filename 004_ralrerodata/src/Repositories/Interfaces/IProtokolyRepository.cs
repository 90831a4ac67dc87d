/*
 * Repository contract for Protokoly, adding nothing beyond IBaseRepository.
 */
using ralrero.data.Models;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IProtokolyRepository : IBaseRepository<Protokoly>
    {
    }
}
