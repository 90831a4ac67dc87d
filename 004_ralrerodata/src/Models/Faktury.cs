/*
 * Entity for one invoice record that keeps dates, numbering, seller, buyer and optional recipient
 * address blocks, payment terms, bank details, totals, cancellation data and authorship as flat
 * columns on a single row.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Faktury
    {
        public int Id { get; set; }
        public DateTime DataSprzedazy { get; set; }
        public DateTime DataWystawienia { get; set; }
        public string MiejsceWystawienia { get; set; } = null!;
        /// <summary>
        /// A short, so values run from -32768 to 32767; an unchecked cast of 40000 wraps to -25536.
        /// </summary>
        public short Numeracja { get; set; }
        public int Numer { get; set; }
        public bool SplitPayment { get; set; }
        public bool Gtu { get; set; }
        public int? Klient { get; set; }
        public string? SprzedawcaNazwa { get; set; }
        public string? SprzedawcaAdres { get; set; }
        public string? SprzedawcaKodPocztowy { get; set; }
        public string? SprzedawcaMiejscowosc { get; set; }
        public string? SprzedawcaPoczta { get; set; }
        public string? SprzedawcaNip { get; set; }
        public int SprzedawcaKraj { get; set; }
        public string? NabywcaNazwa { get; set; }
        public string? NabywcaAdres { get; set; }
        public string? NabywcaKodPocztowy { get; set; }
        public string? NabywcaMiejscowosc { get; set; }
        public string? NabywcaPoczta { get; set; }
        public string? NabywcaNip { get; set; }
        public int NabywcaKraj { get; set; }
        /// <summary>
        /// Plain bool, false by default; the Odbiorca strings beside it are nullable, and
        /// OdbiorcaKraj is a non-nullable int that reads 0 when unset.
        /// </summary>
        public bool Odbiorca { get; set; }
        public string? OdbiorcaNazwa { get; set; }
        public string? OdbiorcaAdres { get; set; }
        public string? OdbiorcaKodPocztowy { get; set; }
        public string? OdbiorcaMiejscowosc { get; set; }
        public string? OdbiorcaPoczta { get; set; }
        public int OdbiorcaKraj { get; set; }
        /// <summary>
        /// FormaPlatnosciCustom and TerminPlatnosciCustom are separate nullable strings, while
        /// TerminPlatnosci itself is a non-nullable DateTime that reads DateTime.MinValue if never
        /// set.
        /// </summary>
        public short FormaPlatnosci { get; set; }
        public string? FormaPlatnosciCustom { get; set; }
        public DateTime TerminPlatnosci { get; set; }
        public string? TerminPlatnosciCustom { get; set; }
        public string? BankNazwa { get; set; }
        public string? BankKonto { get; set; }
        /// <summary>
        /// The totals and Zaplacono are decimal?, so null differs from 0m; lifted arithmetic on
        /// them gives null when either side is null, e.g. 100m + null is null, not 100m.
        /// </summary>
        public decimal? SumaNetto { get; set; }
        public decimal? SumaVat { get; set; }
        public decimal? SumaBrutto { get; set; }
        public decimal? Zaplacono { get; set; }
        public string Uwagi { get; set; } = null!;
        public string WystawcaNazwisko { get; set; } = null!;
        public string? OdbiorcaNazwisko { get; set; }
        /// <summary>
        /// Anulowana is a plain bool; AnulacjaCzas and AnulacjaAutor are separate nullable columns,
        /// each set on its own.
        /// </summary>
        public bool Anulowana { get; set; }
        public DateTime? AnulacjaCzas { get; set; }
        public int? AnulacjaAutor { get; set; }
        public int? Autor { get; set; }
        public DateTime CzasDodania { get; set; }
        public string Ip { get; set; } = null!;
        public string KodFaktury { get; set; } = null!;
        public short Wersja { get; set; }
        /// <summary>
        /// A byte holds 0 to 255; an unchecked cast of 256 wraps to 0.
        /// </summary>
        public byte Eksport { get; set; }
        /// <summary>
        /// Nullable int, so a record need not refer to another one; this class defines no
        /// navigation for it.
        /// </summary>
        public int? IdFakturyKorygowanej { get; set; }
    }
}
