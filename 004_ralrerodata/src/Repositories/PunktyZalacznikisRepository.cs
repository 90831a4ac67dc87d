/*
 * Repository for PunktyZalaczniki attachment rows that adds nothing to BaseRepository except a
 * constructor forwarding the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class PunktyZalacznikisRepository : BaseRepository<PunktyZalaczniki>, IPunktyZalacznikisRepository
    {
        public PunktyZalacznikisRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
