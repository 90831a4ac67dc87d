/*
 * Ties the generic repository to BlockVotingResults entities and adds no members, so
 * BaseRepository supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class BlockVotingResultsRepository : BaseRepository<BlockVotingResults>, IBlockVotingResultsRepository
    {
        public BlockVotingResultsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
