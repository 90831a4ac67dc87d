/*
 * Keyless result row whose id and text fields are nullable, while ulubiony and utemp are plain
 * bools that need non-null column values.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GetGuest
    {
        public int? id { get; set; }
        public string? imie { get; set; }
        public string? nazwisko { get; set; }
        public string? nazwa { get; set; }
        public bool ulubiony { get; set; }
        public bool utemp { get; set; }
    }
}
