/*
 * Ties the generic repository to DiscussGuestRemove entities and adds no members, so
 * BaseRepository supplies every operation it offers.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussGuestRemovesRepository : BaseRepository<DiscussGuestRemove>, IDiscussGuestRemovesRepository
    {
        public DiscussGuestRemovesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
