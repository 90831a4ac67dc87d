/*
 * Provides PresenceCopySession data through BaseRepository, unsealed and limited to the operations
 * it inherits.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class PresenceCopySessionsRepository : BaseRepository<PresenceCopySession>, IPresenceCopySessionsRepository
    {
        public PresenceCopySessionsRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
