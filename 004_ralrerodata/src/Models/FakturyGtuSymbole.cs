/*
 * Lookup entity with a required Symbol and Opis and a Domyslne flag that starts false.
 */
namespace ralrero.data.Models
{
    public partial class FakturyGtuSymbole
    {
        public int Id { get; set; }
        public string Symbol { get; set; } = null!;
        public string Opis { get; set; } = null!;
        public bool Domyslne { get; set; }
    }
}
