/*
 * EF Core maps rows here without a key, so nothing is change-tracked.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokGlosowanium
    {
        public int Id { get; set; }
    }
}
