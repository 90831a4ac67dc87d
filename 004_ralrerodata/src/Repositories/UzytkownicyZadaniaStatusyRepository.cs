/*
 * Repository for UzytkownicyZadaniaStatusy rows with no members of its own, relying entirely on
 * the base repository it feeds the context to.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class UzytkownicyZadaniaStatusyRepository : BaseRepository<UzytkownicyZadaniaStatusy>,
                                                   IUzytkownicyZadaniaStatusyRepository
{
    public UzytkownicyZadaniaStatusyRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
