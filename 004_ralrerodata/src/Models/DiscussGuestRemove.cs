/*
 * Keyless EF Core row type with a result string and an optional lid.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class DiscussGuestRemove
    {
        public string result { get; set; }
        public int? lid { get; set; }
    }
}
