/*
 * Repository for QuorumToggle rows; its only member is the constructor, so behaviour comes from
 * BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class QuorumTogglesRepository : BaseRepository<QuorumToggle>, IQuorumTogglesRepository
    {
        public QuorumTogglesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
