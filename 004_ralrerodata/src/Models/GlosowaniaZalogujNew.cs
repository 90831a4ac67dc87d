/*
 * Keyless single-column result row; result is null when the column returns NULL.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GlosowaniaZalogujNew
    {
        public int? result { get; set; }
    }
}
