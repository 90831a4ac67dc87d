/*
 * Ties the generic repository to DodajSms entities; it adds no members, so BaseRepository supplies
 * every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class DodajSmsRepository : BaseRepository<DodajSms>, IDodajSmsRepository
    {
        public DodajSmsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
