/*
 * Entity holding Email, Tytul, Tresc and a non-nullable Czas; both integer references, Lid and
 * Uid, may be null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Emaile
    {
        public int Id { get; set; }
        public int? Lid { get; set; }
        public string Email { get; set; } = null!;
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
        public string Tytul { get; set; } = null!;
        public string Tresc { get; set; } = null!;
    }
}
