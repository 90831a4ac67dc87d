/*
 * Binds the AddTimeForUserSpeaker entity to the shared base repository and passes the injected
 * context through. It adds no members of its own.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class AddTimeForUserSpeakerRepository : BaseRepository<AddTimeForUserSpeaker>, IAddTimeForUserSpeakerRepository
    {
        public AddTimeForUserSpeakerRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
