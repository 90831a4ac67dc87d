/*
 * User entity that news entries and events reference through their Uid; the constructor starts
 * both reverse collections as empty HashSets. Wizyty reads 0 and OstatnieLogowanie reads null
 * until set, and Aktywny has three states, with null distinct from false.
 */
using System;
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class InfosamorzadUzytkownicy
    {
        public InfosamorzadUzytkownicy()
        {
            InfosamorzadWydarzenia = new HashSet<InfosamorzadWydarzenium>();
            Infosamorzads = new HashSet<Infosamorzad>();
        }

        public int Id { get; set; }
        public string Login { get; set; } = null!;
        public string Haslo { get; set; } = null!;
        public bool? Aktywny { get; set; }
        public string Nazwa { get; set; } = null!;
        public DateTime? OstatnieLogowanie { get; set; }
        public string Ip { get; set; } = null!;
        public int Wizyty { get; set; }
        public string Obraz { get; set; } = null!;

        public virtual ICollection<InfosamorzadWydarzenium> InfosamorzadWydarzenia { get; set; }
        public virtual ICollection<Infosamorzad> Infosamorzads { get; set; }
    }
}
