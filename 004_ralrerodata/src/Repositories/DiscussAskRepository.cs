/*
 * Ties the generic repository to DiscussAsk entities; it adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussAskRepository : BaseRepository<DiscussAsk>, IDiscussAskRepository
	{
        public DiscussAskRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
