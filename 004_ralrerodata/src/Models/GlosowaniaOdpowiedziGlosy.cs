/*
 * Entity with a time, an Ip and the nullable Uid, Gid and Odpowiedz; Opcja is a byte from 0 to
 * 255, and Gadmin starts false.
 */
using System;

namespace ralrero.data.Models
{
    public partial class GlosowaniaOdpowiedziGlosy
    {
        public int Id { get; set; }
        public DateTime Czas { get; set; }
        public int? Uid { get; set; }
        public int? Gid { get; set; }
        public int? Odpowiedz { get; set; }
        public string Ip { get; set; } = null!;
        public byte Opcja { get; set; }
        public bool Gadmin { get; set; }
    }
}
