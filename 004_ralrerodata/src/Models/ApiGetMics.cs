/*
 * Keyless EF Core row type with an optional MicrophoneId, a MicrophoneModel string and three bool?
 * flags that may read as null.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class ApiGetMics
    {
        public int? MicrophoneId { get; set; }
        public bool? IsNfc { get; set; }
        public bool? IsVoting { get; set; }
        public bool? IsPiority { get; set; }
        public string MicrophoneModel { get; set; }
    }
}
