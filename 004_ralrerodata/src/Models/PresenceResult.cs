using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class PresenceResult
    {
        public int Id { get; set; }
    }
}
