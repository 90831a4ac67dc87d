/*
 * Repository for InterpelacjeOdpowiedzi entities that declares no members of its own and only
 * passes the context to BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class InterpelacjeOdpowiedzisRepository : BaseRepository<InterpelacjeOdpowiedzi>, IInterpelacjeOdpowiedzisRepository
    {
        public InterpelacjeOdpowiedzisRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
