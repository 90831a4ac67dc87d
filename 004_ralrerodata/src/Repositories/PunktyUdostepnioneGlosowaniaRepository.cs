/*
 * Repository for PunktyUdostepnioneGlosowania share rows; apart from the constructor, everything
 * it offers is inherited from BaseRepository<PunktyUdostepnioneGlosowania>.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class PunktyUdostepnioneGlosowaniaRepository : BaseRepository<PunktyUdostepnioneGlosowania>, IPunktyUdostepnioneGlosowaniaRepository
    {
        public PunktyUdostepnioneGlosowaniaRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
