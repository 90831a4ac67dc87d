/*
 * An internal repository for ApiGetCamsUsers that inherits all of its behaviour from
 * BaseRepository. It adds only the context-forwarding constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    internal class ApiGetCamsUsersRepository : BaseRepository<ApiGetCamsUsers>, IApiGetCamsUsersRepository
    {
        public ApiGetCamsUsersRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
