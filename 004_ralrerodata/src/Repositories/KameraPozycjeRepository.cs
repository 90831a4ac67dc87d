/*
 * Repository for KameraPozycje entities that adds no members and only passes the context to
 * BaseRepository's constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class KameraPozycjeRepository : BaseRepository<KameraPozycje>, IKameraPozycjeRepository
    {
        public KameraPozycjeRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
