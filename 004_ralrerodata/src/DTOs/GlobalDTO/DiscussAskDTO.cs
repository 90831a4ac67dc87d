/*
 * IsRequest is an int rather than a bool, and Status may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class DiscussAskDTO
    {
        public int IsRequest { get; set; }
        public DiscussAskStatus? Status { get; set; }
        public int UserId { get; set; }
    }
}
