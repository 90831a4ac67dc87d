/*
 * Repository for KameraPozycjeUzytkownicy entities that declares no members of its own and only
 * forwards the context to BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class KameraPozycjeUzytkownicyRepository : BaseRepository<KameraPozycjeUzytkownicy>, IKameraPozycjeUzytkownicyRepository
    {
        public KameraPozycjeUzytkownicyRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }
    }
}
