using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    /// <summary>
    /// Repository for RalreroChangelog entities. It adds nothing beyond BaseRepository.
    /// </summary>
    public sealed class RalreroChangelogsRepository : BaseRepository<RalreroChangelog>, IRalreroChangelogsRepository
    {
        public RalreroChangelogsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
