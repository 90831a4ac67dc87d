/*
 * Repository for ZalogujResult that adds no members of its own and gets all its behaviour from
 * BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class ZalogujResultRepository : BaseRepository<ZalogujResult>, IZalogujResultRepository
    {
        public ZalogujResultRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
