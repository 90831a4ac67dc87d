/*
 * Keyless EF Core row type declaring an integer Id, so change tracking never applies to it.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokPunktyGrupy
    {
        public int Id { get; set; }
    }
}
