/*
 * Exposes PresenceResult via BaseRepository; this sealed class only forwards the context to the
 * base constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class PresenceResultRepository : BaseRepository<PresenceResult>, IPresenceResultRepository
    {
        public PresenceResultRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
