/*
 * Repository for KomunikatyPliki that inherits every query and write from BaseRepository over the
 * given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class KomunikatyPlikisRepository : BaseRepository<KomunikatyPliki>, IKomunikatyPlikisRepository
{
    /// <inheritdoc />
    public KomunikatyPlikisRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
