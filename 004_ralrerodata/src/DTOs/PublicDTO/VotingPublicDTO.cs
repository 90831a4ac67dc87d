/*
 * Pairs a voting's interactive BasicData with its sequence of VotingOptionsDTO options.
 */
using ralrero.data.DTOs.VotingDTO;

namespace ralrero.data.DTOs.PublicDTO
{
    public class VotingPublicDTO
    {
        public VotingInteractiveDTO BasicData { get; set; }

        public IEnumerable<VotingOptionsDTO> Options { get; set; }
    }
}
