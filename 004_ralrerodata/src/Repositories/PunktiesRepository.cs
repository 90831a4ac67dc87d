/*
 * Repository for Punkty with one query of its own. GetByClient inner-joins each point to its
 * session by Sid, so points without a session row are dropped. It keeps only sessions whose Kid
 * matches and returns a deferred query of DTOs.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class PunktiesRepository : BaseRepository<Punkty>, IPunktiesRepository
    {
        /// <summary>
        /// Set and _ralreroContext, both used by GetByClient, are not declared here and come from
        /// BaseRepository.
        /// </summary>
        public PunktiesRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }

        /// <summary>
        /// Points of the cadence's sessions, each with the name of its session.
        /// </summary>
        public IQueryable<PointsWithSessionNameDTO> GetByClient(int cadenceId) =>
            Set.Join(_ralreroContext.Sesjes, point => point.Sid, session => session.Id, (point, session) => new { point, session })
                .Where(item => item.session.Kid == cadenceId)
                .Select(item => new PointsWithSessionNameDTO { point = item.point, session_name = item.session.NazwaPos });
    }
}
