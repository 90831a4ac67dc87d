/*
 * Entity with a non-nullable time, title, page count and integer cost; only Uid may be null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class EraseFaxy
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
        public string Tytul { get; set; } = null!;
        public int Strony { get; set; }
        public int Koszt { get; set; }
    }
}
