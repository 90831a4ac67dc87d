/*
 * Keyless, so EF Core reads ile from queries but never tracks or saves changes to it.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public class LicznikInterpelacji
    {
        public int ile { get; set; }
    }
}
