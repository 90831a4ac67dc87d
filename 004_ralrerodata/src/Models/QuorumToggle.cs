/*
 * Keyless result type; rows with the same Id are not merged by identity.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class QuorumToggle
    {
        public int Id { get; set; }
    }
}
