/*
 * Entity holding a required Czas, optional Start and Koniec times, short Typ, Status and Podtyp,
 * optional Uid and Sid, an int Rid and Aktywny, Dicentis and Requested flags.
 */
using System;

namespace ralrero.data.Models
{
    public partial class DyskusjaGlosy
    {
        public int Id { get; set; }
        public DateTime Czas { get; set; }
        public int? Uid { get; set; }
        public short Typ { get; set; }
        public short Status { get; set; }
        public short Podtyp { get; set; }
        public DateTime? Start { get; set; }
        public DateTime? Koniec { get; set; }
        public bool Aktywny { get; set; }
        public int? Sid { get; set; }
        public bool Dicentis { get; set; }
        public int Rid { get; set; }
        public bool Requested { get; set; }
    }
}
