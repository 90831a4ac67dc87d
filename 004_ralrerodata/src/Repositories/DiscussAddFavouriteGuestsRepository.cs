/*
 * Ties the generic repository to DiscussAddFavouriteGuest entities and adds no members, so
 * BaseRepository supplies every operation used.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussAddFavouriteGuestsRepository : BaseRepository<DiscussAddFavouriteGuest>, IDiscussAddFavouriteGuestsRepository
    {
        public DiscussAddFavouriteGuestsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
