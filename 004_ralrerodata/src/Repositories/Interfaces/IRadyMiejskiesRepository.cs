/*
 * Adds GetVmixSettings for a council id, returned as IQueryable so callers can compose it further.
 */
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Models;
using System.Linq;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IRadyMiejskiesRepository : IBaseRepository<RadyMiejskie>
    {
        IQueryable<VmixSettingsComputedDTO> GetVmixSettings(int councilId);
    }
}
