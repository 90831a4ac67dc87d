/*
 * Keyless EF Core row type linking an NfcCode and an optional MicrophoneId to a PersonId and
 * UserFullName.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class ApiGetNfcUsers
    {
        public int? PersonId { get; set; }
        public string NfcCode { get; set; }
        public int? MicrophoneId { get; set; }
        public string UserFullName { get; set; }
    }
}
