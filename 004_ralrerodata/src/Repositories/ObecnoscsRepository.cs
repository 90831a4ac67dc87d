/*
 * Wraps Obecnosc in BaseRepository with inherited operations only; the class is left unsealed for
 * derivation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class ObecnoscsRepository : BaseRepository<Obecnosc>, IObecnoscsRepository
    {
        public ObecnoscsRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
