/*
 * Repository for KlienciUstawienia that adds nothing to BaseRepository; callers reach it through
 * IKlienciUstawieniaRepository, backed by the ralreroContext passed in.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class KlienciUstawieniaRepository : BaseRepository<KlienciUstawienia>, IKlienciUstawieniaRepository
{
    /// <inheritdoc />
    public KlienciUstawieniaRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {

    }
}
