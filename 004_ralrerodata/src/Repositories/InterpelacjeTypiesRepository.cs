/*
 * Repository for InterpelacjeTypy entities, with no members of its own beyond forwarding the
 * context to BaseRepository's constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class InterpelacjeTypiesRepository : BaseRepository<InterpelacjeTypy>, IInterpelacjeTypiesRepository
    {
        public InterpelacjeTypiesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
