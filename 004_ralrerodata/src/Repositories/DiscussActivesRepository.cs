/*
 * Ties the generic repository to DiscussActive entities and adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussActivesRepository : BaseRepository<DiscussActive>, IDiscussActivesRepository
    {
        public DiscussActivesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
