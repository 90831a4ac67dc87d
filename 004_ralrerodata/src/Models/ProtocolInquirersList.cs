/*
 * Keyless EF Core result row of three nullable strings and one required integer typ.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class ProtocolInquirersList
    {
        public string? imie { get; set; }
        public string? nazwisko { get; set; }
        public string? nazwa { get; set; }
        public int typ { get; set; }
    }
}
