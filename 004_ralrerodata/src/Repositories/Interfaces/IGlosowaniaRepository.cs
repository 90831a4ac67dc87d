using ralrero.data.DTOs;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Repositories.Interfaces
{
    public interface IGlosowaniaRepository : IBaseRepository<Glosowanium>
    {
        /// <summary>
        /// The parameter holds several point ids. Results are VotingComplexDTO rows, not
        /// Glosowanium entities.
        /// </summary>
        Task<List<VotingComplexDTO>> GetVotingsWithAnswersAndGroupsByPointIds(List<int> pointId);
    }
}
