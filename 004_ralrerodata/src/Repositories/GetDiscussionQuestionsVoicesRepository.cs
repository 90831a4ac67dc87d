/*
 * Passes the supplied ralreroContext straight to BaseRepository, so the
 * GetDiscussionQuestionsVoices model gets the generic operations behind its own interface with no
 * extra behaviour.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class GetDiscussionQuestionsVoicesRepository : BaseRepository<GetDiscussionQuestionsVoices>, IGetDiscussionQuestionsVoicesRepository
    {
        #region Constructor
        public GetDiscussionQuestionsVoicesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
        #endregion Constructor
    }
}
