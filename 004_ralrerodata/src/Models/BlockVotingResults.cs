/*
 * Keyless EF Core row type with lowercase, underscored names that EF Core by default maps to
 * columns of the same names.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class BlockVotingResults
    {
        public int? id { get; set; }
        public string nazwa { get; set; }
        public DateTime? czas_zapisu { get; set; }
        public string wybor { get; set; }
        public short ile { get; set; }
        public int wid { get; set; }
    }
}
