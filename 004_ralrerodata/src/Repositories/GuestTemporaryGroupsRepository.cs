/*
 * Repository for GuestTemporaryGroup entities that declares no members and only passes the context
 * to BaseRepository's constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class GuestTemporaryGroupsRepository : BaseRepository<GuestTemporaryGroup>, IGuestTemporaryGroupsRepository
    {
        public GuestTemporaryGroupsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
