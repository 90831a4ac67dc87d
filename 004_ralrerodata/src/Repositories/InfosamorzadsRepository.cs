/*
 * Repository for Infosamorzad entities; it adds no members and only forwards the context to the
 * BaseRepository constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class InfosamorzadsRepository : BaseRepository<Infosamorzad>, IInfosamorzadsRepository
    {
        public InfosamorzadsRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
