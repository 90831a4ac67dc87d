/*
 * Serves ObecnoscPobierzZGlosowania through BaseRepository and implements
 * IObecnoscPobierzZGlosowania with no members added here.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class ObecnoscPobierzZGlosowaniaRepository : BaseRepository<ObecnoscPobierzZGlosowania>, IObecnoscPobierzZGlosowania
    {
        public ObecnoscPobierzZGlosowaniaRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }
    }
}
