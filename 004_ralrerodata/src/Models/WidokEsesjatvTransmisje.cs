/*
 * Keyless result type; rows with the same Id are not merged by identity.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokEsesjatvTransmisje
    {
        public int Id { get; set; }
    }
}
