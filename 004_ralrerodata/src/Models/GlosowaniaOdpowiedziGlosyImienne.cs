/*
 * Same shape as GlosowaniaOdpowiedziGlosy without Ip and Gadmin: a time, the nullable Uid, Gid and
 * Odpowiedz, and a byte Opcja.
 */
using System;

namespace ralrero.data.Models
{
    public partial class GlosowaniaOdpowiedziGlosyImienne
    {
        public int Id { get; set; }
        public DateTime Czas { get; set; }
        public int? Uid { get; set; }
        public int? Gid { get; set; }
        public int? Odpowiedz { get; set; }
        public byte Opcja { get; set; }
    }
}
