using ralrero.data.Models;

namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingComplexDTO
    {
        public ralrero.data.Models.Glosowanium? Voting { get; set; }
        public List<ralrero.data.Models.GlosowaniaOdpowiedzi?>? VotingAnswers { get; set; }
        public List<ralrero.data.Models.GlosowaniaWykluczenium>? VotingExludes { get; set; }
        public List<ralrero.data.Models.GlosowaniaGrupy?>? VotingGroups { get; set; }
    }
}
