/*
 * Carries a user id together with an optional DiscussAskStatus.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.GlobalDTO
{
    public class DiscussEndDTO
    {
        public DiscussAskStatus? Status { get; set; }
        public int UserId { get; set; }
    }
}
