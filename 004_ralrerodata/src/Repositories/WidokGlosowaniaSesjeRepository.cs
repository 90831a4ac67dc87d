/*
 * Internal repository for WidokGlosowaniaSesje rows that only passes the context to the base
 * repository and defines nothing more.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

internal class WidokGlosowaniaSesjeRepository : BaseRepository<WidokGlosowaniaSesje>,
                                                IWidokGlosowaniaSesjeRepository
{
    public WidokGlosowaniaSesjeRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
