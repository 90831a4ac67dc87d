/*
 * An internal repository for ApiGetMicsUsers that relies entirely on the base repository. The
 * injected context goes straight to the base constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    internal class ApiGetMicsUsersRepository : BaseRepository<ApiGetMicsUsers>, IApiGetMicsUsersRepository
    {
        public ApiGetMicsUsersRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
