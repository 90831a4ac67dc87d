/*
 * Ties the generic repository to DyskusjaTypy entities and adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DyskusjaTypiesRepository : BaseRepository<DyskusjaTypy>, IDyskusjaTypiesRepository
	{
        public DyskusjaTypiesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
