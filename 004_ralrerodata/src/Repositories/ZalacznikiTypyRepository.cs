/*
 * Sealed repository for ZalacznikiTypy rows that adds nothing beyond passing the context to the
 * base repository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class ZalacznikiTypyRepository : BaseRepository<ZalacznikiTypy>,
                                               IZalacznikiTypyRepository
{
    public ZalacznikiTypyRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
