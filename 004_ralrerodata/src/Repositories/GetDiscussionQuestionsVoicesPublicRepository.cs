/*
 * Gives callers the BaseRepository operations for GetDiscussionQuestionsVoicesPublic through its
 * interface, passing the supplied ralreroContext unchanged to the base constructor and defining
 * nothing else.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class GetDiscussionQuestionsVoicesPublicRepository : BaseRepository<GetDiscussionQuestionsVoicesPublic>, IGetDiscussionQuestionsVoicesPublicRepository
    {
        #region Constructor
        public GetDiscussionQuestionsVoicesPublicRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
        #endregion Constructor
    }
}
