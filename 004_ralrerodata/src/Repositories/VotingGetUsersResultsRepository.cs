/*
 * Internal repository for VotingsGetUsersResults rows; its sole member passes the context to the
 * base repository, which provides every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

internal class VotingGetUsersResultsRepository : BaseRepository<VotingsGetUsersResults>,
                                                 IVotingGetUsersResultsRepository
{
    public VotingGetUsersResultsRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
