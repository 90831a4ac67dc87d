/*
 * Ties the generic repository to EmailTemp entities; it adds no members, so BaseRepository
 * supplies every operation.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class EmailTempRepository : BaseRepository<EmailTemp>, IEmailTempRepository
    {
        public EmailTempRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
