/*
 * Repository for VotingUserList rows; the constructor forwards the context and all behaviour comes
 * from the base repository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class VotingUserListsRepository : BaseRepository<VotingUserList>,
                                         IVotingUserListsRepository
{
    public VotingUserListsRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
