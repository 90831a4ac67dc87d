/*
 * Repository for RadaKadencje rows whose single member, the constructor, hands the context to
 * BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class RadyKadencjesRepository : BaseRepository<RadaKadencje>, IRadyKadencjesRepository
    {
        public RadyKadencjesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
