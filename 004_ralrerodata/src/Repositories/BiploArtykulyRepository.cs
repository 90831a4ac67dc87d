/*
 * Ties the generic repository to BiploArtykuly entities; it adds no members, so every operation
 * comes from BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class BiploArtykulyRepository : BaseRepository<BiploArtykuly>, IBiploArtykulyRepository
    {
        public BiploArtykulyRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
