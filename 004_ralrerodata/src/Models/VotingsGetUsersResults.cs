/*
 * Keyless EF Core result row with a lowercase id, nullable imie and nazwisko, and a nullable
 * integer opcja.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class VotingsGetUsersResults
    {
        public int id { get; set; }
        public string? imie { get; set; }
        public string? nazwisko { get; set; }
        public int? opcja { get; set; }
    }
}
