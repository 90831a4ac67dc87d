/*
 * Ties the generic repository to BiploDzialy entities; it adds no members, so every operation
 * comes from BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class BiploDzialyRepository : BaseRepository<BiploDzialy>, IBiploDzialyRepository
    {
        public BiploDzialyRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
