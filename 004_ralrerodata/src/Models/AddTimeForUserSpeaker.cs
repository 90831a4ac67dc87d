/*
 * Keyless EF Core type that reads a single string column, wynik, without change tracking.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class AddTimeForUserSpeaker
    {
        public string wynik { get; set; }
    }
}
