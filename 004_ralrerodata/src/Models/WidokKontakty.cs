/*
 * Keyless EF Core row with a required Id and nullable Kid, Imie and Nazwisko; never
 * change-tracked, so read it as query output.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokKontakty
    {
        public int Id { get; set; }
        public int? Kid { get; set; }
        public string? Imie { get; set; }
        public string? Nazwisko { get; set; }
    }
}
