/*
 * Keyless result type whose SessionId is an ordinary column, not a key.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokGlosowaniaSesje
    {
        public int SessionId { get; set; }
    }
}
