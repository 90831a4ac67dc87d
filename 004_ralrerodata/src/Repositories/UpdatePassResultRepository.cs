/*
 * Public, unsealed repository for UpdatePassResult whose behavior comes entirely from
 * BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
namespace ralrero.data.Repositories;
public class UpdatePassResultRepository : BaseRepository<UpdatePassResult>, IUpdatePassResultRepository
{
    public UpdatePassResultRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    {

    }
}
