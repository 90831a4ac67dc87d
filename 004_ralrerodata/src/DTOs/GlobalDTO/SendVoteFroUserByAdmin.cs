/*
 * Session, voting, user and option ids for one vote; only PointId may be null, so any other unset
 * id reads 0.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class SendVoteFroUserByAdmin
    {
        public int SessionId { get; set; }
        public int VotingId { get; set; }
        public int? PointId { get; set; }
        public int UserId { get; set; }
        public int OptionId { get; set; }
    }
}
