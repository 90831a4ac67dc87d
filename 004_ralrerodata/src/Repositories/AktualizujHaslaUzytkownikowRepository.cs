/*
 * Ties the AktualizujHaslaUzytkownikow model to the common base repository behind its interface.
 * The injected context is handed straight to the base.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class AktualizujHaslaUzytkownikowRepository : BaseRepository<AktualizujHaslaUzytkownikow>, IAktualizujHaslaUzytkownikowRepository
    {
        public AktualizujHaslaUzytkownikowRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
