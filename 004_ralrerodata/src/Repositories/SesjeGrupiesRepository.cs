/*
 * Reads session group rows for one session, keeping only active rows whose linked LudzieTypies row
 * is active and has the given Kid value. Both queries join Set to LudzieTypies on Lid = Id, sort
 * by Id so the result order is stable, and read without change tracking, so the returned entities
 * are detached from the context.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Repositories
{
  public sealed class SesjeGrupiesRepository : BaseRepository<SesjeGrupy>, ISesjeGrupiesRepository
  {
    public SesjeGrupiesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }

    /// <summary>
    /// Unlike the list query, this also requires the joined row's Rejestr flag; it returns the
    /// lowest-Id match, or null when no row passes.
    /// </summary>
    public async Task<SesjeGrupy> GetGroupForSession(int cadenceId, int sessionId)
    {
      return await
        Set
        .Join(_ralreroContext.LudzieTypies, sg => sg.Lid, lt => lt.Id,
            (sg, lt) => new
            {
              sg,
              lt
            })
        .Where(x => x.sg.Sid == sessionId && x.sg.Aktywny == true)
        .Where(x => x.lt.Kid == cadenceId && x.lt.Aktywny == true && x.lt.Rejestr == true)
        .Select(x => x.sg)
        .OrderBy(x => x.Id)
        .AsNoTracking()
        .FirstOrDefaultAsync();
    }

    /// <summary>
    /// Omits the Rejestr test, so it can return rows the single lookup skips; gives an empty list
    /// when nothing matches.
    /// </summary>
    public async Task<List<SesjeGrupy>> GetGroupListForSession(int cadenceId, int sessionId)
    {
      return await
        Set
        .Join(_ralreroContext.LudzieTypies, sg => sg.Lid, lt => lt.Id,
            (sg, lt) => new
            {
              sg,
              lt
            })
        .Where(x => x.sg.Sid == sessionId && x.sg.Aktywny == true)
        .Where(x => x.lt.Kid == cadenceId && x.lt.Aktywny == true)
        .Select(x => x.sg)
        .OrderBy(x => x.Id)
        .AsNoTracking()
        .ToListAsync();
    }
  }
}
