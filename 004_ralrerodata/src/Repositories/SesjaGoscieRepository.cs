/*
 * Repository for SesjeGoscie rows, whose interface is imported from the Services.Interfaces
 * namespace. It adds only an untracked view of the set.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using System.Linq;

namespace ralrero.data.Repositories
{
    public class SesjaGoscieRepository : BaseRepository<SesjeGoscie>, ISesjaGoscieRepository
    {
        public SesjaGoscieRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

        /// <summary>
        /// Entities read through this query are not tracked, so changes to them are not saved by
        /// SaveChanges.
        /// </summary>
        public IQueryable<SesjeGoscie> AsNoTracking() => Set.AsNoTracking();
    }
}
