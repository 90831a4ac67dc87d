/*
 * Marked [Keyless], so EF Core reads rows into it but cannot track or save them.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokFakturyOld
    {
        public int Id { get; set; }
    }
}
