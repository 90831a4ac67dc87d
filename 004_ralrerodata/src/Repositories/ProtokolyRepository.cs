/*
 * Serves Protokoly records through BaseRepository; this sealed class only hands the context to its
 * base.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class ProtokolyRepository : BaseRepository<Protokoly>, IProtokolyRepository
    {
        public ProtokolyRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
