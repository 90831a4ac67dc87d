/*
 * Repository for KameraTypy entities, adding nothing beyond BaseRepository and passing the context
 * to its constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class KameraTypyRepository : BaseRepository<KameraTypy>, IKameraTypyRepository
    {
        public KameraTypyRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
