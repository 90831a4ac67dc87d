/*
 * Keyless EF Core result type; its lowercase id is plain data, not a key.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class PobierzNumerPosiedzenia
    {
        public int id { get; set; }
    }
}
