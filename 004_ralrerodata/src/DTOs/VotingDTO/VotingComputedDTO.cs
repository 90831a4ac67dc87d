using ralrero.data.Models;

namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingComputedDTO
    {
        public ralrero.data.Models.Glosowanium? Voting { get; set; }
        public ralrero.data.Models.GlosowaniaOdpowiedzi? VotingAnswer { get; set; }
        public ralrero.data.Models.GlosowaniaGrupy? VotingGroup { get; set; }
    }
}
