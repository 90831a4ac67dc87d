/*
 * A Glosowanium with a single answer and a single group, where VotingComplexDTO holds lists of
 * each.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingComputedDTO
    {
        public Glosowanium? Voting { get; set; }
        public GlosowaniaOdpowiedzi? VotingAnswer { get; set; }
        public GlosowaniaGrupy? VotingGroup { get; set; }
    }
}
