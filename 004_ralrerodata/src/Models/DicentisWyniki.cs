/*
 * Entity with a Czas, Tytul and Wynik text, an optional Gid and a bool? Imienne.
 */
using System;

namespace ralrero.data.Models
{
    public partial class DicentisWyniki
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public DateTime Czas { get; set; }
        /// <summary>
        /// Za, Przeciw, Wstrzymalisie, Brakglosu and Nieobecni are non-nullable shorts, each 0 on a
        /// new instance.
        /// </summary>
        public short Za { get; set; }
        public short Przeciw { get; set; }
        public short Wstrzymalisie { get; set; }
        public short Brakglosu { get; set; }
        public short Nieobecni { get; set; }
        public string Tytul { get; set; }
        public string Wynik { get; set; }
        public bool? Imienne { get; set; }
    }
}
