/*
 * Entity with the same item columns as FakturyPozycje, but with a nullable Pid in place of the
 * Korekta and Pgtu integers; its decimal? amounts keep null apart from zero.
 */
namespace ralrero.data.Models
{
    public partial class FakturyPozycjeKorektum
    {
        public int Id { get; set; }
        public int? Fid { get; set; }
        public string Nazwa { get; set; } = null!;
        public decimal? Liczba { get; set; }
        public string Jednostka { get; set; } = null!;
        public decimal? CenaNetto { get; set; }
        public decimal? WartoscNetto { get; set; }
        public int? Vatid { get; set; }
        public decimal? Vat { get; set; }
        public decimal? WartoscBrutto { get; set; }
        public bool? Aktywna { get; set; }
        public int? Pid { get; set; }
    }
}
