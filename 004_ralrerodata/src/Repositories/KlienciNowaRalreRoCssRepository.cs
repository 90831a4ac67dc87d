using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

/// <summary>
/// Repository for KlienciNowaRalreRoCss; all queries and writes come unchanged from BaseRepository.
/// </summary>
public class KlienciNowaRalreRoCssRepository : BaseRepository<KlienciNowaRalreRoCss>, IKlienciNowaRalreRoCssRepository
{
    /// <inheritdoc />
    public KlienciNowaRalreRoCssRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
