/*
 * Repository for KlienciLogo entities; it declares no members and only passes the context to the
 * BaseRepository constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class KlienciLogoRepository : BaseRepository<KlienciLogo>, IKlienciLogoRepository
    {
        public KlienciLogoRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
