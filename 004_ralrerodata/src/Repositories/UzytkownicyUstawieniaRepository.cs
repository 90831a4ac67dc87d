/*
 * Internal repository for UzytkownicyUstawienia rows; all of its access comes from the base
 * repository, which receives the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

internal class UzytkownicyUstawieniaRepository : BaseRepository<UzytkownicyUstawienia>,
                                                 IUzytkownicyUstawieniaRepository
{
    public UzytkownicyUstawieniaRepository(ralreroContext ralreroContext) : base(ralreroContext) {}
}
