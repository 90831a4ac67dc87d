/*
 * Entity with Temat, Zajawka and Tresc text, a Czas, a short Status and an optional Uid.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Aktualnosci
    {
        public int Id { get; set; }
        public string Temat { get; set; }
        public string Zajawka { get; set; }
        public string Tresc { get; set; }
        public DateTime Czas { get; set; }
        public short Status { get; set; }
        public int? Uid { get; set; }
        /// <summary>
        /// Odslony is a non-nullable int, so a new instance starts at 0.
        /// </summary>
        public int Odslony { get; set; }
    }
}
