/*
 * Sealed repository for WidokInterpelacjeOdpowiedzi rows; beyond forwarding the context to the
 * base repository it declares no members, so it cannot be extended.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class WidokInterpelacjeOdpowiedzisRepository : BaseRepository<WidokInterpelacjeOdpowiedzi>,
                                                             IWidokInterpelacjeOdpowiedzisRepository
{
    public WidokInterpelacjeOdpowiedzisRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
