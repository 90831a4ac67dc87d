/*
 * Keyless EF Core result row: nullable Imie and Nazwisko with a required integer Ile.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class UczestnictwoWGlosowaniach
    {
        public string? Imie { get; set; }
        public string? Nazwisko { get; set; }
        public int Ile { get; set; }
    }
}
