/*
 * Keyless EF Core row type declaring an integer Id, so change tracking never applies to it.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokPortalGrupy
    {
        public int Id { get; set; }
    }
}
