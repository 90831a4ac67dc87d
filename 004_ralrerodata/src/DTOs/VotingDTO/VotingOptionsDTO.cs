/*
 * An option's text, Color and Waga, with Count and the For, Against and Abstain tallies as ints
 * that read 0 unless set.
 */
namespace ralrero.data.DTOs.VotingDTO
{
    public class VotingOptionsDTO
    {
        public int Abstain { get; set; }
        public int Against { get; set; }
        public string? Color { get; set; }
        public int Count { get; set; }
        public int For { get; set; }
        public int? Id { get; set; }
        public string? Option { get; set; }
        public decimal Waga { get; set; }
    }
}
