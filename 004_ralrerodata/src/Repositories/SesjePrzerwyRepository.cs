/*
 * Repository for SesjePrzerwy rows behind ISesjePrzerwy that only passes the context to
 * BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
  public class SesjePrzerwyRepository : BaseRepository<SesjePrzerwy>, ISesjePrzerwy
  {
    public SesjePrzerwyRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
  }
}
