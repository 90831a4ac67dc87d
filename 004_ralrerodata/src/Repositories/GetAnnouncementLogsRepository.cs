/*
 * Exposes the generic BaseRepository operations for the GetAnnouncementLogs model over the given
 * ralreroContext, and adds no members of its own.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class GetAnnouncementLogsRepository : BaseRepository<GetAnnouncementLogs>, IGetAnnouncementLogsRepository
    {
        public GetAnnouncementLogsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
