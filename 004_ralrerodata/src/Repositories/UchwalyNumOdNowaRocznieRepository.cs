/*
 * Gives UchwalyNumerujOdNowaRocznie rows the inherited BaseRepository operations and adds no
 * members beyond its constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;
public sealed class UchwalyNumOdNowaRocznieRepository : BaseRepository<UchwalyNumerujOdNowaRocznie>, IUchwalyNumOdNowaRocznieRepository
{
    public UchwalyNumOdNowaRocznieRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    {

    }
}
