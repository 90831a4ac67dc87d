/*
 * Repository for KomunikatyOdczyt that inherits every query and write from BaseRepository over the
 * given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class KomunikatyOdczytsRepository : BaseRepository<KomunikatyOdczyt>, IKomunikatyOdczytsRepository
{
    /// <inheritdoc />
    public KomunikatyOdczytsRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
