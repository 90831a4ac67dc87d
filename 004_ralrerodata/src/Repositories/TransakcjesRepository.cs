/*
 * Exposes Transakcje data only through members inherited from BaseRepository, with no queries of
 * its own.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class TransakcjesRepository : BaseRepository<Transakcje>, ITransakcjesRepository
{
    public TransakcjesRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    { }
}
