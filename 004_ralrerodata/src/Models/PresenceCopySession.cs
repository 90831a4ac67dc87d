/*
 * Query result shape without a primary key; its Id is ordinary column data.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class PresenceCopySession
    {
        public int Id { get; set; }
    }
}
