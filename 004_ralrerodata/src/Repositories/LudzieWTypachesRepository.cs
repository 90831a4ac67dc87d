/*
 * Provides LudzieWTypach data access through the shared BaseRepository and adds no queries beyond
 * the inherited ones.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class LudzieWTypachesRepository : BaseRepository<LudzieWTypach>, ILudzieWTypachesRepository
    {
        public LudzieWTypachesRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
