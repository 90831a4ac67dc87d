using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class RadyIpRepository : BaseRepository<RadyIp>, IRadyIpRepository
    {
        public RadyIpRepository(ralreroContext ralreroContext)
            : base(ralreroContext)
        {
        }

        /// <summary>
        /// Sets the address of the council, adding its row when there is none yet.
        /// </summary>
        public void Update(int rid, string ip)
        {
            RadyIp? radyIp = Set.FirstOrDefault(item => item.Rid == rid);
            if (radyIp == null)
            {
                Set.Add(new RadyIp { Rid = rid, Ip = ip });
            }
            else
            {
                radyIp.Ip = ip;
            }
            _ralreroContext.SaveChanges();
        }
    }
}
