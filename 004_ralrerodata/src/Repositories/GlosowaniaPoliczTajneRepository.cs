/*
 * Repository for GlosowaniaPoliczTajne rows, exposed through IGlosowaniaPoliczTajne; it adds
 * nothing beyond what BaseRepository provides over the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public sealed class GlosowaniaPoliczTajneRepository
        : BaseRepository<GlosowaniaPoliczTajne>,
            IGlosowaniaPoliczTajne
{
        public GlosowaniaPoliczTajneRepository(ralreroContext ralreroContext)
        : base(ralreroContext)
    {
    }
}
