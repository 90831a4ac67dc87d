/*
 * Repository for GlosowaniaOdpowiedziGlosy rows with no members of its own; all data access is
 * inherited from BaseRepository over the injected context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class GlosowaniaOdpowiedziGlosiesRepository
        : BaseRepository<GlosowaniaOdpowiedziGlosy>,
            IGlosowaniaOdpowiedziGlosiesRepository
{   public GlosowaniaOdpowiedziGlosiesRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    {
    }
}
