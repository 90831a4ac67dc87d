/*
 * Repository for KameryVmix entities, adding nothing beyond BaseRepository and forwarding the
 * context to its constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class KameryVmixRepository : BaseRepository<KameryVmix>, IKameryVmixRepository
    {
        public KameryVmixRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
