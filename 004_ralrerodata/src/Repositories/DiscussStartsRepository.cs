/*
 * Ties the generic repository to DiscussStart entities and adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussStartsRepository : BaseRepository<DiscussStart>, IDiscussStartsRepository
    {
        public DiscussStartsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
