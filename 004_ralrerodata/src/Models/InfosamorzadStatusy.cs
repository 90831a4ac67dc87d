/*
 * Status lookup that both news entries and events point to; the constructor sets both reverse
 * collections to empty HashSets, so neither is null on a new object.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class InfosamorzadStatusy
    {
        public InfosamorzadStatusy()
        {
            InfosamorzadWydarzenia = new HashSet<InfosamorzadWydarzenium>();
            Infosamorzads = new HashSet<Infosamorzad>();
        }

        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;

        public virtual ICollection<InfosamorzadWydarzenium> InfosamorzadWydarzenia { get; set; }
        public virtual ICollection<Infosamorzad> Infosamorzads { get; set; }
    }
}
