/*
 * Repository for SesjeNagranium rows that adds no queries and only hands the context to
 * BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
  public sealed class SesjeNagraniaRepository : BaseRepository<SesjeNagranium>, ISesjeNagraniaRepository
  {
    public SesjeNagraniaRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
  }
}
