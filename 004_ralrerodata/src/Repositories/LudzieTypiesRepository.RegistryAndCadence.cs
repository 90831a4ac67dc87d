/*
 * Builds deferred Entity Framework queries that read registry data for a cadence, identified by
 * Kid on LudzieTypy. The two registry methods join each group through SesjeGrupies, Sesjes,
 * Punkties and PunktyZalacznikis to Uchwalies and project every matching combination into a
 * RegistryComputedDTO. ByCadence lists a cadence's groups minus those blocked for a given Uid.
 * Nothing runs against the database until the caller enumerates the returned query.
 */
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using System.Linq;

namespace ralrero.data.Repositories
{
    public sealed partial class LudzieTypiesRepository : BaseRepository<LudzieTypy>, ILudzieTypiesRepository
    {
        /// <summary>
        /// Returns registry rows for one cadence, newest attachment first, limited to attachments
        /// with Typ 1 on points whose Pid is not 1.
        /// </summary>
        public IQueryable<RegistryComputedDTO> GetAllRegistry(int cadenceId)
        {
            // Every join is an inner join, so an attachment without a matching Uchwalie row never
            // appears. Each matching combination becomes its own row, so one attachment with two
            // resolutions yields two rows.
            var registry =  from userType in Set
                            join sessionGroup in _ralreroContext.SesjeGrupies on userType.Id equals sessionGroup.Lid
                            join session in _ralreroContext.Sesjes on sessionGroup.Sid equals session.Id
                            join point in _ralreroContext.Punkties on session.Id equals point.Sid
                            join attachment in _ralreroContext.PunktyZalacznikis on point.Id equals attachment.Pid
                            join resolution in _ralreroContext.Uchwalies on attachment.Id equals resolution.Zid
                            select new { userType, sessionGroup, session, point, attachment, resolution };

            
            // Only groups flagged both Rejestr and Aktywny in the requested cadence are kept.
            var filterSessions = from registryQuery in registry where registryQuery.userType.Rejestr == true && registryQuery.userType.Aktywny == true && registryQuery.userType.Kid == cadenceId
                                 select registryQuery;
            // Template sessions and inactive sessions are dropped.
            filterSessions = from filterSessionQuery in filterSessions where filterSessionQuery.session.Aktywny == true && filterSessionQuery.session.Szablon == false
                                 select filterSessionQuery;
            // Rows whose point has Pid equal to 1 are excluded.
            filterSessions = from filterSessionQuery in filterSessions where filterSessionQuery.point.Pid != 1
                                 select filterSessionQuery;
            // Unlike GetAllAttachemntsWithViewInRegistry, this also requires attachment Typ 1.
            filterSessions = from filterSessionQuery in filterSessions where filterSessionQuery.attachment.Rejestr == true && filterSessionQuery.attachment.Typ == 1
                                 select filterSessionQuery;
            filterSessions = from filterSessionQuery in filterSessions orderby filterSessionQuery.attachment.Czas descending
                                 select filterSessionQuery;

            // AsNoTracking leaves the returned entities untracked, so edits to them are not saved
            // by SaveChanges unless they are attached first.
            var resultQuery = from record in filterSessions.AsNoTracking()
                              select new RegistryComputedDTO()
                              {
                                  UserType    = record.userType,
                                  Session     = record.session,
                                  Point       = record.point,
                                  Attachemnt  = record.attachment,
                                  Resolution  = record.resolution,
                                  SessionGroups = record.sessionGroup
                              };
            return resultQuery;
        }

        /// <summary>
        /// Attachments marked for the registry in the cadence's active groups and sessions, of any
        /// attachment type, each with its resolution. Newest attachments come first.
        /// </summary>
        public IQueryable<RegistryComputedDTO> GetAllAttachemntsWithViewInRegistry(int cadenceId)
        {
            // Uses the same joins and the group, session and attachment Rejestr filters as
            // GetAllRegistry, but checks neither point Pid nor attachment Typ. Without
            // AsNoTracking, the entities it returns are tracked by the context.
            return from userType in Set
                   join sessionGroup in _ralreroContext.SesjeGrupies on userType.Id equals sessionGroup.Lid
                   join session in _ralreroContext.Sesjes on sessionGroup.Sid equals session.Id
                   join point in _ralreroContext.Punkties on session.Id equals point.Sid
                   join attachment in _ralreroContext.PunktyZalacznikis on point.Id equals attachment.Pid
                   join resolution in _ralreroContext.Uchwalies on attachment.Id equals resolution.Zid
                   where userType.Rejestr == true && userType.Aktywny == true && userType.Kid == cadenceId
                         && session.Aktywny == true && session.Szablon == false
                         && attachment.Rejestr == true
                   orderby attachment.Czas descending
                   select new RegistryComputedDTO()
                   {
                       UserType = userType,
                       Session = session,
                       Point = point,
                       Attachemnt = attachment,
                       Resolution = resolution,
                       SessionGroups = sessionGroup
                   };
        }

        /// <summary>
        /// Groups of the cadence, leaving out those that GrupyBlokada blocks for Uid equal to lid.
        /// </summary>
        public IQueryable<LudzieTypy> ByCadence(int cadenceId, int lid)
        {
            // The GrupyBlokada subquery is part of the same database query. If lid has no
            // GrupyBlokada rows, every group with this Kid is returned, active or not.
            return Set.Where(userType => userType.Kid == cadenceId
                                         && !_ralreroContext.GrupyBlokada
                                                 .Where(x => x.Uid == lid)
                                                 .Select(x => x.Lid)
                                                 .Contains(userType.Id));
        }
    }
}
