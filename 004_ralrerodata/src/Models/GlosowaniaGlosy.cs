/*
 * Entity for one row holding Odpowiedz with a required Czas and Ip; Gid, Uid and Odpowiedz are
 * nullable.
 */
using System;

namespace ralrero.data.Models
{
    public partial class GlosowaniaGlosy
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public int? Uid { get; set; }
        public int? Odpowiedz { get; set; }
        public DateTime Czas { get; set; }
        public string Ip { get; set; } = null!;
    }
}
