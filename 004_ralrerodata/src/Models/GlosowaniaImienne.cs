/*
 * Entity for a row with a time, the nullable Gid, Rid and Uid, and a short Odpowiedz.
 */
using System;

namespace ralrero.data.Models
{
    public partial class GlosowaniaImienne
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public DateTime Czas { get; set; }
        public int? Rid { get; set; }
        public short? Odpowiedz { get; set; }
        public int? Uid { get; set; }
    }
}
