/*
 * Repository for Logowanium entities that inherits all its behaviour from BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class LogowaniaRepository : BaseRepository<Logowanium>, ILogowaniaRepository
{
    /// <inheritdoc />
    public LogowaniaRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
