/*
 * An internal repository for ApiGetCams that relies entirely on the base repository. Its
 * constructor only forwards the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    internal class ApiGetCamsRepository : BaseRepository<ApiGetCams>, IApiGetCamsRepository
    {
        public ApiGetCamsRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
