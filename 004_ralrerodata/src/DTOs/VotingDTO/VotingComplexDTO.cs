/*
 * A Glosowanium entity with lists of answers, exclusions and groups; the answer and group lists
 * may hold null entries.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingComplexDTO
    {
        public Glosowanium? Voting { get; set; }
        public List<GlosowaniaOdpowiedzi?>? VotingAnswers { get; set; }
        public List<GlosowaniaWykluczenium>? VotingExludes { get; set; }
        public List<GlosowaniaGrupy?>? VotingGroups { get; set; }
    }
}
