/*
 * Repository for GlosowaniaZalogujNew entities that declares no members and only passes the
 * context to BaseRepository's constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class GlosowaniaZaglosujNewRepository : BaseRepository<GlosowaniaZalogujNew>, IGlosowaniaZaglosujNew
    {
        public GlosowaniaZaglosujNewRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
