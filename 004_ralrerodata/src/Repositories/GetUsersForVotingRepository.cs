/*
 * Exposes BaseRepository operations for GetUsersForVoting over the given ralreroContext; the class
 * is sealed and its constructor only forwards the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class GetUsersForVotingRepository : BaseRepository<GetUsersForVoting>, IGetUsersForVotingRepository
    {
        public GetUsersForVotingRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
