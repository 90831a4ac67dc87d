/*
 * Repository for Placeholder built on BaseRepository, declared internal and therefore usable only
 * inside this assembly.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    internal class PlaceholderRepository : BaseRepository<Placeholder>, IPlaceholderRepository
    {
        public PlaceholderRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
