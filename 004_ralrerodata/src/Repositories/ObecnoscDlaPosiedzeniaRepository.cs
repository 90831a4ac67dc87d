/*
 * Gives ObecnoscDlaPosiedzenia access through BaseRepository; the class is not sealed, so other
 * repositories may extend it.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class ObecnoscDlaPosiedzeniaRepository : BaseRepository<ObecnoscDlaPosiedzenia>, IObecnoscDlaPosiedzeniaRepository
    {
        public ObecnoscDlaPosiedzeniaRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
