/*
 * The same copy request for several points at once. PointIds stays null unless it is supplied,
 * while the destinations and Options get defaults.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class CopyMultipleAgentItemsBetweenSessionDTO
    {
        public List<int> PointIds { get; set; } = null!;
        public IEnumerable<int> destinationSessions { get; set; } = Enumerable.Empty<int>();
        public CopyAgentItemBetweenSessionOptionsDTO Options { get; set; } = new();
    }
}
