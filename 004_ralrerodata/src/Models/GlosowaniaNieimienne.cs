/*
 * Entity storing five non-nullable integer counters, Za, Przeciw, Wstrzymalsie, Niezaglosowal and
 * Nieobecni, so each reads 0 until set.
 */
using System;

namespace ralrero.data.Models
{
    public partial class GlosowaniaNieimienne
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public DateTime Czas { get; set; }
        public int Za { get; set; }
        public int Przeciw { get; set; }
        public int Wstrzymalsie { get; set; }
        public int Niezaglosowal { get; set; }
        public int? Uid { get; set; }
        public int Nieobecni { get; set; }
    }
}
