/*
 * A session's point with its name and activation time; PointId and ProfileId may be null,
 * SessionId may not.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class SessionActivePointDTO
    {
        public DateTime ActivatedAt { get; set; }
        public string? Name { get; set; }
        public int? PointId { get; set; }
        public int? ProfileId { get; set; }
        public int SessionId { get; set; }
    }
}
