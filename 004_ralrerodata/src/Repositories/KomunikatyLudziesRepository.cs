/*
 * Repository for KomunikatyLudzie that inherits every query and write from BaseRepository over the
 * given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class KomunikatyLudziesRepository : BaseRepository<KomunikatyLudzie>, IKomunikatyLudziesRepository
{
    /// <inheritdoc />
    public KomunikatyLudziesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
