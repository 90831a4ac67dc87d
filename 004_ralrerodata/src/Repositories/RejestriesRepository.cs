/*
 * Repository for Rejestry rows that adds only an untracked view of the set to what BaseRepository
 * provides.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using System.Linq;

namespace ralrero.data.Repositories
{
    public class RejestriesRepository : BaseRepository<Rejestry>, IRejestriesRepository
    {
        public RejestriesRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

        /// <summary>
        /// Rows read through this query are not tracked, so edits to them are not saved by
        /// SaveChanges.
        /// </summary>
        public IQueryable<Rejestry> AsNoTracking() => Set.AsNoTracking();
    }
}
