/*
 * Repository for KworumAktywne that inherits every query and write from BaseRepository over the
 * given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class KworumAktywnesRepository : BaseRepository<KworumAktywne>, IKworumAktywnesRepository
{
    /// <inheritdoc />
    public KworumAktywnesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
