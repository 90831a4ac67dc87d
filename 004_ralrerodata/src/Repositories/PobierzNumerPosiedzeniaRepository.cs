/*
 * Offers PobierzNumerPosiedzenia through BaseRepository; this sealed class adds nothing beyond
 * passing the context to its base.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class PobierzNumerPosiedzeniaRepository : BaseRepository<PobierzNumerPosiedzenia>, IPobierzNumerPosiedzeniaRepository
    {
        public PobierzNumerPosiedzeniaRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
