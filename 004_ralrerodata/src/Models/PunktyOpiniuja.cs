/*
 * Partial model class with nullable Pid, required Lid, a nullable Computed string and nullable
 * LidWeryfikujacyGlosowanie.
 */
namespace ralrero.data.Models
{
    public partial class PunktyOpiniuja
    {
        public int Id { get; set; }
        public int? Pid { get; set; }
        public int Lid { get; set; }
        public string? Computed { get; set; }
        public int? LidWeryfikujacyGlosowanie { get; set; }
    }
}
