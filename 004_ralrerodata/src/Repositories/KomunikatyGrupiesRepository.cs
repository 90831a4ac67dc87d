/*
 * Repository for KomunikatyGrupy that inherits every query and write from BaseRepository over the
 * given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class KomunikatyGrupiesRepository : BaseRepository<KomunikatyGrupy>, IKomunikatyGrupiesRepository
{
    /// <inheritdoc />
    public KomunikatyGrupiesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
