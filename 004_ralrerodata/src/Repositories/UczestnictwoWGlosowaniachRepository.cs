/*
 * Internal, unsealed repository for UczestnictwoWGlosowaniach whose only member passes the context
 * to BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;


class UczestnictwoWGlosowaniachRepository : BaseRepository<UczestnictwoWGlosowaniach>, IUczestnictwoWGlosowaniachRepository
{
    public UczestnictwoWGlosowaniachRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {

    }
}
