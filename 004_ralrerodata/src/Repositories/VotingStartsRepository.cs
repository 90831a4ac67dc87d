/*
 * Repository for VotingStart rows that adds no members and relies on the base repository, given
 * the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class VotingStartsRepository : BaseRepository<VotingStart>,
                                      IVotingStartsRepository
{
    public VotingStartsRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
