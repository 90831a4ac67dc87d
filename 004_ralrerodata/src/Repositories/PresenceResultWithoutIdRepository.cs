/*
 * Gives PresenceResultWithoutId access through BaseRepository, sealed and relying entirely on the
 * inherited operations.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class PresenceResultWithoutIdRepository : BaseRepository<PresenceResultWithoutId>, IPresenceResultWithoutIdRepository
    {
        public PresenceResultWithoutIdRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
