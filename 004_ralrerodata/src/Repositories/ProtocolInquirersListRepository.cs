/*
 * Wraps ProtocolInquirersList in BaseRepository with no queries of its own, and the class can be
 * subclassed.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class ProtocolInquirersListRepository : BaseRepository<ProtocolInquirersList>, IProtocolInquirersListRepository
    {
        public ProtocolInquirersListRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
