/*
 * Adds GetCamera, which takes rid, cam_id and cam_pos_id and returns an AddCameraDTO.
 */
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Models;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IKameryRepository : IBaseRepository<Kamery>
    {
        Task<AddCameraDTO> GetCamera(int rid, int cam_id, int cam_pos_id);
    }
}
