/*
 * Keyless EF Core row type pairing optional MicrophoneId and PersonId with a UserFullName.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class ApiGetMicsUsers
    {
        public int? MicrophoneId { get; set; }
        public int? PersonId { get; set; }
        public string UserFullName { get; set; }
    }
}
