/*
 * Loads one camera together with one of its positions and flattens the pair into an AddCameraDTO.
 * GetCamera inner-joins the repository's Kamery set with the context's KameraPozycjes on Id =
 * KameryId, so only positions that point to that camera can match, and the whole lookup runs as a
 * single database query.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Repositories
{
    public sealed class KameryRepository : BaseRepository<Kamery>, IKameryRepository
    {
        public KameryRepository(ralreroContext ralreroContext) : base(ralreroContext)
        {
        }

        /// <summary>
        /// A row is returned only when all three ids match the same joined pair: rid against the
        /// position's CouncilId, cam_id against the camera Id and cam_pos_id against the position
        /// Id; if no pair matches, FirstOrDefaultAsync returns null. Port, Timeout, Username,
        /// Password, Mediaprofile and IdType are read from the camera row, while AddressIp, Name,
        /// Overlay and Pozycja are read from the position row, so the IP address comes from
        /// KameraIp on the position, not from the camera.
        /// </summary>
        public async Task<AddCameraDTO> GetCamera(int rid, int cam_id, int cam_pos_id) => await Set
                                                          .Join(_ralreroContext.KameraPozycjes, k => k.Id, kp => kp.KameryId, (k, kp) => new { k, kp })
                                                          .Where(x => x.kp.CouncilId == rid && x.k.Id == cam_id && x.kp.Id == cam_pos_id)
                                                          .Select(x => new AddCameraDTO
                                                          {
                                                              KId = x.k.Id,
                                                              KpId = x.kp.Id,
                                                              AddressIp = x.kp.KameraIp,
                                                              IdType = x.k.IdType,
                                                              Mediaprofile = x.k.Mediaprofile,
                                                              Name = x.kp.Nazwa,
                                                              Overlay = x.kp.Overlay,
                                                              Port = x.k.Port,
                                                              Pozycja = x.kp.Pozycja,
                                                              Timeout = x.k.Timeout,
                                                              Username = x.k.Username,
                                                              Password = x.k.Password,
                                                          })
                                      .FirstOrDefaultAsync();
    }
}
