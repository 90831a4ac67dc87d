/*
 * Partial model class with required Pid, Typ, Kolejnosc and two DateTime stamps, nullable text
 * fields and a nullable Uid.
 */
using System;

namespace ralrero.data.Models
{
    public partial class PunktyZalaczniki
    {
        public int Id { get; set; }
        public int Pid { get; set; }
        public int Typ { get; set; }
        /// <summary>
        /// Rejestr and Publiczny are bool?, so null is a third state beside true and false, while
        /// WidocznyDlaRadnych is a plain bool defaulting to false.
        /// </summary>
        public bool? Rejestr { get; set; }
        public DateTime Czas { get; set; }
        public string? Nazwa { get; set; }
        public string? Kod { get; set; }
        public string? Roz { get; set; }
        public string? Tresc { get; set; }
        public int? Uid { get; set; }
        public int Kolejnosc { get; set; }
        public bool? Publiczny { get; set; }
        public bool WidocznyDlaRadnych { get; set; }
        public DateTime CzasUpdate { get; set; }
    }
}
