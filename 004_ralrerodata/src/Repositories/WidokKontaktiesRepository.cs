/*
 * Sealed repository for WidokKontakty rows that only forwards the context to the base repository,
 * which supplies all operations.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class WidokKontaktiesRepository : BaseRepository<WidokKontakty>,
                                                IWidokKontaktiesRepository
{
    public WidokKontaktiesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
