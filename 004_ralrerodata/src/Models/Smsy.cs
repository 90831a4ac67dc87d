/*
 * Partial model class with a required Czas and nullable Uid, AdresatId, Adresat, Tresc,
 * CzasWyslania and short ApiStatus.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Smsy
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public int? AdresatId { get; set; }
        public DateTime Czas { get; set; }
        public string? Adresat { get; set; }
        public string? Tresc { get; set; }
        public DateTime? CzasWyslania { get; set; }
        public short? ApiStatus { get; set; }
    }
}
