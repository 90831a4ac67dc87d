/*
 * Repository for UzytkownicyZaproszenia rows with no members of its own, forwarding the context to
 * the base repository for all queries.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class UzytkownicyZaproszeniaRepository : BaseRepository<UzytkownicyZaproszenia>,
                                                IUzytkownicyZaproszeniaRepository
{
    public UzytkownicyZaproszeniaRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
