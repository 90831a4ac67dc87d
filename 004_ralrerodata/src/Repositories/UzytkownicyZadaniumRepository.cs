/*
 * Repository for UzytkownicyZadanium rows; it only forwards the context to the base repository,
 * which supplies all behaviour.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class UzytkownicyZadaniumRepository : BaseRepository<UzytkownicyZadanium>,
                                             IUzytkownicyZadaniumRepository
{
    public UzytkownicyZadaniumRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
