/*
 * Keyless result row with rid, imie, nazwisko, an int obecnosc, a short odpowiedz and a
 * wykluczenie flag, all nullable.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GetUsersForVoting
    {
        public int? rid { get; set; }
        public string? imie { get; set; }
        public string? nazwisko { get; set; }
        public int? obecnosc { get; set; }
        public short? odpowiedz { get; set; }
        public bool? wykluczenie { get; set; }
    }
}
