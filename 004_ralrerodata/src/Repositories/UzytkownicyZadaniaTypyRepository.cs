/*
 * Repository for UzytkownicyZadaniaTypy rows that declares nothing beyond a constructor passing
 * the context to the base repository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class UzytkownicyZadaniaTypyRepository : BaseRepository<UzytkownicyZadaniaTypy>,
                                                IUzytkownicyZadaniaTypyRepository
{
    public UzytkownicyZadaniaTypyRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
