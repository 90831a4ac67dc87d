/*
 * Entity carrying a Tekst and Link with a byte Typ (0 to 255), optional Autor and Uid, a Czas, and
 * Usuniete and Odczytane flags.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminPowiadomienium
    {
        public int Id { get; set; }
        public byte Typ { get; set; }
        public int? Autor { get; set; }
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
        public string Tekst { get; set; }
        public bool Usuniete { get; set; }
        public bool Odczytane { get; set; }
        public string Link { get; set; }
    }
}
