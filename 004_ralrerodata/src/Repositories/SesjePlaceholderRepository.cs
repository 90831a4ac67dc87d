/*
 * Internal repository for SesjePlaceholder rows that only forwards the context to BaseRepository
 * and adds no queries.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
  class SesjePlaceholderRepository : BaseRepository<SesjePlaceholder>, ISesjePlaceholderRepository
  {
    public SesjePlaceholderRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
  }
}
