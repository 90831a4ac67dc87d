/*
 * Repository for GlosowaniaOdpowiedzi rows with no members of its own; all data access is
 * inherited from BaseRepository over the injected context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class GlosowaniaOdpowiedzisRepository
        : BaseRepository<GlosowaniaOdpowiedzi>,
            IGlosowaniaOdpowiedzisRepository
{
        public GlosowaniaOdpowiedzisRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    {
    }
}
