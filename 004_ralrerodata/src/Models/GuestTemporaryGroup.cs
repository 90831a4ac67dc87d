using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GuestTemporaryGroup
    {
        /// <summary>
        /// Keyless single column; a NULL tid loads as null instead of failing.
        /// </summary>
        public int? tid { get; set; }
    }
}
