/*
 * Entity recording an Ip with its Czas, the Plik, Qs and Opcja strings and an optional Uid.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminZapytanium
    {
        public int Id { get; set; }
        public string Ip { get; set; }
        public DateTime Czas { get; set; }
        public string Plik { get; set; }
        public string Qs { get; set; }
        public int? Uid { get; set; }
        public string Opcja { get; set; }
    }
}
