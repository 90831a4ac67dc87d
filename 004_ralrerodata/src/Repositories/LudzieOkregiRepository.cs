/*
 * Repository for LudzieOkregi that inherits every query and write from BaseRepository over the
 * given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class LudzieOkregiRepository : BaseRepository<LudzieOkregi>, ILudzieOkregiRepository
{
    /// <inheritdoc />
    public LudzieOkregiRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
