/*
 * Keyless EF Core row shape with lowercase names; id is not a key, no and o are required, and
 * wyjscie and spoznienie may be null.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class PresenceResult
    {
        public int id { get; set; }
        public string? imie { get; set; }
        public string? nazwisko { get; set; }
        public int no { get; set; }
        public int o { get; set; }
        public int? wyjscie { get; set; }
        public int? spoznienie { get; set; }
    }
}
