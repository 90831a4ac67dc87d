using ralrero.data.DTOs;
using ralrero.data.DTOs.SessionDTO;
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

        /// <summary>
        /// Id, point, order and the other list fields of the votings with the given ids.
        /// </summary>
        Task<List<SessionPointVotingBasicDTO>> GetReorderVotingData(int?[] votingIds);

        /// <summary>
        /// Saves only the named columns of the given votings. With response true the saved rows
        /// are returned, otherwise an empty list.
        /// </summary>
        Task<List<Glosowanium>> BulkUpdateAsync(IEnumerable<Glosowanium> entities, string[] updateColumns, bool response);

        /// <summary>
        /// Adds the voting and gives back its new id.
        /// </summary>
        Task<int> CreateAsync(Glosowanium voting);

        /// <summary>
        /// The voting with the id, or null.
        /// </summary>
        Task<Glosowanium?> ByIdAsync(int id);

        /// <summary>
        /// The special voting (Gtyp 4) with the id when it belongs to a point of the session, or
        /// null.
        /// </summary>
        Task<Glosowanium?> SpecialToCopyAsync(int votingId, int sessionId);
    }
}
