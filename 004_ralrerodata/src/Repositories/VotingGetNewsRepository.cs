/*
 * Repository for VotingGetNew rows that only hands the context to the base repository and adds
 * nothing else.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class VotingGetNewsRepository : BaseRepository<VotingGetNew>,
                                       IVotingGetNewsRepository
{
    public VotingGetNewsRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
