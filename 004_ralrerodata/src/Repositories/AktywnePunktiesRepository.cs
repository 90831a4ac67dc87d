/*
 * A sealed repository for AktywnePunkty that adds nothing beyond the base class. It only forwards
 * the context to the base constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class AktywnePunktiesRepository : BaseRepository<AktywnePunkty>, IAktywnePunktyRepository
    {
        public AktywnePunktiesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
