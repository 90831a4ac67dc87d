/*
 * Partial model class with required Sid, two flags and two DateTimes, and nullable Code,
 * NazwaPliku and Uid; unset DateTimes read DateTime.MinValue.
 */
using System;

namespace ralrero.data.Models
{
    public partial class SesjeNagranium
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public bool Aktywny { get; set; }
        public string? Code { get; set; }
        public DateTime Czas { get; set; }
        public string? NazwaPliku { get; set; }
        public bool Publiczne { get; set; }
        public DateTime Start { get; set; }
        public int? Uid { get; set; }
    }
}
