/*
 * Repository over GlosowaniaWykluczenium rows, adding GetUsers, which returns VotingUsers for one
 * voting id.
 */
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IGlosowaniaWykluczeniaRepository : IBaseRepository<GlosowaniaWykluczenium>
    {
        Task<List<VotingUsers>> GetUsers(int votingId);
    }
}
