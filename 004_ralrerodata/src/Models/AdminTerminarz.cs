/*
 * Entity for an AdminTerminarz row, holding Nazwa, Uwagi and Kod text, dates, numeric Status,
 * Wersja and Priorytet, an int Autor and several bool flags.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminTerminarz
    {
        public int Id { get; set; }
        public string Nazwa { get; set; }
        /// <summary>
        /// Termin and TerminDo are nullable, and Godzina is held as a separate string rather than
        /// inside either DateTime.
        /// </summary>
        public DateTime? Termin { get; set; }
        public DateTime? TerminDo { get; set; }
        public DateTime CzasDodania { get; set; }
        public string Uwagi { get; set; }
        public string Godzina { get; set; }
        public short Status { get; set; }
        public int? Kid { get; set; }
        public bool Przypomnienie { get; set; }
        public bool Realizacja { get; set; }
        public string Kod { get; set; }
        public short Wersja { get; set; }
        public int Autor { get; set; }
        public byte Priorytet { get; set; }
        public bool Zadanie { get; set; }
    }
}
