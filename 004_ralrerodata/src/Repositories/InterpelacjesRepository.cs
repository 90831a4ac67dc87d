/*
 * Repository for Interpelacje entities; it declares no members and only forwards the context to
 * the BaseRepository constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class InterpelacjesRepository : BaseRepository<Interpelacje>, IInterpelacjesRepository
    {
        public InterpelacjesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
