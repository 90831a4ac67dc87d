/*
 * Event entity whose Status and Uid are nullable ints behind StatusNavigation and UidNavigation,
 * so either may be absent; its three DateTime fields and Odslony are nullable, while its five
 * strings are required.
 */
using System;

namespace ralrero.data.Models
{
    public partial class InfosamorzadWydarzenium
    {
        public int Id { get; set; }
        public DateTime? CzasDodania { get; set; }
        public DateTime? TerminOd { get; set; }
        public DateTime? TerminDo { get; set; }
        public string Nazwa { get; set; } = null!;
        public int? Odslony { get; set; }
        public int? Uid { get; set; }
        public string Tresc { get; set; } = null!;
        public string Link { get; set; } = null!;
        public int? Status { get; set; }
        public string Img { get; set; } = null!;
        public string Miasto { get; set; } = null!;

        public virtual InfosamorzadStatusy StatusNavigation { get; set; }
        public virtual InfosamorzadUzytkownicy UidNavigation { get; set; }
    }
}
