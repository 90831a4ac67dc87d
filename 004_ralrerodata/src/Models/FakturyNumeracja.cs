/*
 * Entity for a numbering key with a three-state Aktywny flag, where null differs from false, plus
 * two plain flags.
 */
namespace ralrero.data.Models
{
    public partial class FakturyNumeracja
    {
        public int Id { get; set; }
        public string Klucz { get; set; } = null!;
        public bool? Aktywny { get; set; }
        public bool Korekta { get; set; }
        public bool Proforma { get; set; }
        public string SymbolSprzedazy { get; set; }
    }
}
