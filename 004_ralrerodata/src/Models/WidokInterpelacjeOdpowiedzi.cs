/*
 * Keyless EF Core row whose Iid and Ile columns may both come back null.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokInterpelacjeOdpowiedzi
    {
        public int? Iid { get; set; }
        public int? Ile { get; set; }
    }
}
