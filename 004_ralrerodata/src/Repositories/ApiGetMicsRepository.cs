/*
 * An internal repository for ApiGetMics that adds nothing to the base repository. Its constructor
 * passes the injected context through.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    internal class ApiGetMicsRepository : BaseRepository<ApiGetMics>, IApiGetMicsRepository
    {
        public ApiGetMicsRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
