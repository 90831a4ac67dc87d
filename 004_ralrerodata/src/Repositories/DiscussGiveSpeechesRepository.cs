/*
 * Ties the generic repository to DiscussGiveSpeech entities and adds no members, so BaseRepository
 * supplies every operation it offers.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class DiscussGiveSpeechesRepository : BaseRepository<DiscussGiveSpeech>, IDiscussGiveSpeechesRepository
    {
        public DiscussGiveSpeechesRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
