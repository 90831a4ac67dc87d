/*
 * Keyless EF Core type that reads a single string column, result, without change tracking.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class DiscussAddFavouriteGuest
    {
        public string result { get; set; }
    }
}
