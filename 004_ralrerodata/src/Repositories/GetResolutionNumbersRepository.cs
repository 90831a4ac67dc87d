/*
 * Binds the GetResolutionNumber model to the generic BaseRepository behind
 * IGetResolutionNumbersRepository, forwarding the ralreroContext and defining nothing further.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class GetResolutionNumbersRepository : BaseRepository<GetResolutionNumber>, IGetResolutionNumbersRepository
    {
        #region Constructor
        public GetResolutionNumbersRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
        #endregion Constructor
    }
}
