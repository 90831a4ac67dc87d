/*
 * Repository for Repozytorium rows with no members of its own apart from the context-forwarding
 * constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class RepozytoriaRepository : BaseRepository<Repozytorium>, IRepozytoriaRepository
    {
        public RepozytoriaRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
