/*
 * Keyless result row whose snake_case names are kept to match the returned columns; every field,
 * numer and czas included, is nullable.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GetResolutionNumber
    {
        public string? nazwa_zalacznika { get; set; }
        public string? nazwa_punktu { get; set; }
        public int? sesja { get; set; }
        public DateTime? czas { get; set; }
        public int? numer { get; set; }
        public int? lid { get; set; }
    }
}
