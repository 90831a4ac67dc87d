/*
 * Repository for KworumSesjeUzytkownicies, internal to its assembly because it has no access
 * modifier, with everything inherited from BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

class KworumSesjeUzytkowniciesRepository : BaseRepository<KworumSesjeUzytkownicies>, IKworumSesjeUzytkowniciesRepository
{
    /// <inheritdoc />
    public KworumSesjeUzytkowniciesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
