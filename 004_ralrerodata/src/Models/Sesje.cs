/*
 * Partial model class with many nullable fields, required flags Szablon, Zakonczone and
 * Zalogowani, and a SesjeNagraniaLinkis collection started as an empty HashSet.
 */
using System;
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class Sesje
    {
        public int Id { get; set; }
        public int? Kid { get; set; }
        /// <summary>
        /// Aktywny and Publiczna are bool?, so filters on them must handle null as well as true and
        /// false.
        /// </summary>
        public bool? Aktywny { get; set; }
        public bool Szablon { get; set; }
        public bool Zakonczone { get; set; }
        public DateTime? Czas { get; set; }
        public DateTime? CzasPublikacji { get; set; }
        public string? Godzina { get; set; }
        public string? Kod { get; set; }
        public DateTime? KoniecPosiedzenia { get; set; }
        public string? Miejsce { get; set; }
        public string? NazwaPos { get; set; }
        public int? Numer { get; set; }
        public bool? Publiczna { get; set; }
        public string? Sygnatura { get; set; }
        public int? Uid { get; set; }
        public bool Zalogowani { get; set; }
        public virtual ICollection<SesjeNagraniaLinki> SesjeNagraniaLinkis { get; set; } = new HashSet<SesjeNagraniaLinki>();
        /// <summary>
        /// CzasDodania and CzasEdycji are non-nullable and read DateTime.MinValue unless assigned,
        /// unlike the nullable Czas and CzasPublikacji.
        /// </summary>
        public DateTime CzasDodania { get; set; }
        public DateTime CzasEdycji { get; set; }
    }
}
