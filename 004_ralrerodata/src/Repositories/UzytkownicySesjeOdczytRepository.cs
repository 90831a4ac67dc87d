/*
 * Repository for UzytkownicySesjeOdczyt rows that adds nothing of its own and only passes the
 * context to the base repository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class UzytkownicySesjeOdczytRepository : BaseRepository<UzytkownicySesjeOdczyt>,
                                                IUzytkownicySesjeOdczytRepository
{
    public UzytkownicySesjeOdczytRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
