/*
 * Repository for councils (RadyMiejskie) with one read query. For a council id it projects a DTO
 * holding a KameryVmix row and an Ustawienia row whose Rid matches. Both lookups are subqueries in
 * the same deferred query, so they run only when the caller enumerates it. An unknown council id
 * yields an empty sequence, not a DTO.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class RadyMiejskiesRepository : BaseRepository<RadyMiejskie>, IRadyMiejskiesRepository
    {
        /// <summary>
        /// Set and _ralreroContext, used by GetVmixSettings, are inherited from BaseRepository,
        /// which receives this context.
        /// </summary>
        public RadyMiejskiesRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }

        /// <summary>
        /// The council's vMix row and its settings row; either is null when the council has none.
        /// </summary>
        public IQueryable<VmixSettingsComputedDTO> GetVmixSettings(int councilId) =>
            Set.Where(council => council.Id == councilId)
                .Select(council => new VmixSettingsComputedDTO
                {
                    Vmix = _ralreroContext.KameryVmix.FirstOrDefault(vmix => vmix.Rid == council.Id),
                    Settings = _ralreroContext.Ustawienia.FirstOrDefault(settings => settings.Rid == council.Id)
                });
    }
}
