/*
 * An internal repository for ApiGetNfcUsers that adds no members beyond the base class. The
 * context is handed straight to the base.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    internal class ApiGetNfcUsersRepository : BaseRepository<ApiGetNfcUsers>, IApiGetNfcUsersRepository
    {
        public ApiGetNfcUsersRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
