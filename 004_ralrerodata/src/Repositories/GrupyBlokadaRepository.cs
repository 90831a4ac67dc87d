/*
 * Repository for GrupyBlokadum entities, adding nothing beyond BaseRepository and forwarding the
 * context to its constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class GrupyBlokadaRepository : BaseRepository<GrupyBlokadum>, IGrupyBlokadaRepository
    {
        public GrupyBlokadaRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
