/*
 * Entity for one line item linked by Fid, holding Liczba, Jednostka, net and gross values and a
 * VAT reference; the decimal fields are nullable, while Korekta and Pgtu read 0 when unset.
 */
namespace ralrero.data.Models
{
    public partial class FakturyPozycje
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
        public int Korekta { get; set; }
        public int Pgtu { get; set; }
    }
}
