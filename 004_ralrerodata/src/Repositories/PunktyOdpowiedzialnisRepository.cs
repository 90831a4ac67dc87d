/*
 * Repository for PunktyOdpowiedzialni rows that declares only a constructor, so all its behaviour
 * comes from BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class PunktyOdpowiedzialnisRepository : BaseRepository<PunktyOdpowiedzialni>, IPunktyOdpowiedzialnisRepository
    {
        public PunktyOdpowiedzialnisRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
