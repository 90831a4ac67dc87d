/*
 * Ties the generic repository to Emaile entities; it adds no members, so BaseRepository supplies
 * every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class EmailesRepository : BaseRepository<Emaile>, IEmailesRepository
    {
        public EmailesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
