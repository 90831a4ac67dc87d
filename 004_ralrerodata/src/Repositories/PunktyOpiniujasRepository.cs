/*
 * Repository for PunktyOpiniuja rows with no members of its own beyond the constructor passing the
 * context on.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class PunktyOpiniujasRepository : BaseRepository<PunktyOpiniuja>, IPunktyOpiniujasRepository
    {
        public PunktyOpiniujasRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
