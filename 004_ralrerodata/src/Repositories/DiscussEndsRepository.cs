/*
 * Ties the generic repository to DiscussEnd entities; it adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussEndsRepository : BaseRepository<DiscussEnd>, IDiscussEndsRepository
    {
        public DiscussEndsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
