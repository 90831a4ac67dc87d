/*
 * Entity in which every field, Id included, is nullable except Converted480, Converted720 and
 * Dlugosc; the two bool flags start false on a new object and have no unknown state.
 */
using System;

namespace ralrero.data.Models
{
    public partial class EsesjatvTransmisje
    {
        public int? Id { get; set; }
        public int? Rid { get; set; }
        public string? Plik { get; set; }
        public bool? Publiczny { get; set; }
        public int? Uid { get; set; }
        public string? Nazwa { get; set; }
        public int? Kolejnosc { get; set; }
        public string? Sourcefile { get; set; }
        public DateTime? CzasPublikacji { get; set; }
        public bool? Zapisany { get; set; }
        public bool? Usuniety { get; set; }
        public DateTime? CzasUsuniecia { get; set; }
        public int? Odslony { get; set; }
        public bool Converted480 { get; set; }
        public bool Converted720 { get; set; }
        public string Dlugosc { get; set; }
    }
}
