using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    /// <summary>
    /// Exposes MadkomBip records via BaseRepository, with only the inherited operations and the
    /// context passed through.
    /// </summary>
    public sealed class MadkomBipRepository : BaseRepository<MadkomBip>, IMadkomBipRepository
    {
        public MadkomBipRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
