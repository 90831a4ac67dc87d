/*
 * Entity holding Nazwa, an optional Termin, CzasDodania, a Realizacja flag and a byte Priorytet.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminWidokZadanium
    {
        public int Id { get; set; }
        public string Nazwa { get; set; }
        public DateTime? Termin { get; set; }
        public DateTime CzasDodania { get; set; }
        public bool Realizacja { get; set; }
        public byte Priorytet { get; set; }
        /// <summary>
        /// Autor and Uzytkownicy are strings here, while AdminTerminarz keeps Autor as an int.
        /// </summary>
        public string Autor { get; set; }
        public string Uzytkownicy { get; set; }
    }
}
