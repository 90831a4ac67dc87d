/*
 * Exposes BaseRepository operations for the GetGuest model over the given ralreroContext; the
 * constructor only forwards the context to the base.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class GetGuestRepository : BaseRepository<GetGuest>, IGetGuestRepository
    {
        #region Constructor
        public GetGuestRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
        #endregion Constructor
    }
}
