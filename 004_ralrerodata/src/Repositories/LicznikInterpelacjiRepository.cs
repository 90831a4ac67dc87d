/*
 * Repository for LicznikInterpelacji that adds no members and relies entirely on BaseRepository
 * over the given ralreroContext.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class LicznikInterpelacjiRepository : BaseRepository<LicznikInterpelacji>, ILicznikInterpelacjiRepository
{
    /// <inheritdoc />
    public LicznikInterpelacjiRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
