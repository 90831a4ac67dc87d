using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class PresenceResultWithoutId
    {
        public int Id { get; set; }
    }
}
