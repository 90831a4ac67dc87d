/*
 * Ties the generic repository to DyskusjaProfile entities; it adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class DiscussionProfilesRepository : BaseRepository<DyskusjaProfile>, IDiscussionProfilesRepository
{
    public DiscussionProfilesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
