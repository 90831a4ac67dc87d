/*
 * Options for copying an agenda point into other sessions. The point-level flags sit in the base
 * options class and the session-level flags extend it, so one object carries both. Every flag
 * defaults to true except WithStatements, which defaults to false.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class CopyAgentItemBetweenSessionDTO
    {
        public int PointId { get; set; }
        /// <summary>
        /// Starts empty rather than null, so an omitted list still enumerates and yields no
        /// sessions.
        /// </summary>
        public IEnumerable<int> destinationSessions { get; set; } = Enumerable.Empty<int>();
        /// <summary>
        /// A new options instance with all defaults applied, so callers may omit Options entirely.
        /// </summary>
        public CopyAgentItemBetweenSessionOptionsDTO Options { get; set; } = new();
    }
    public class CopyAgentItemBetweenSessionOptionsDTO : CopyAgentItemBetweenSessionPointOptionsDTO
    {
        public bool WithStatements { get; set; } = false;
        public bool WithVotings { get; set; } = true;
        public bool WithAttachemnts { get; set; } = true;
        public bool WithNotes { get; set; } = true;
        public bool WithLinks { get; set; } = true;

    }

    public class CopyAgentItemBetweenSessionPointOptionsDTO
    {
        public bool WithSubpoints { get; set; } = true;
        public bool WithApplicant { get; set; } = true;
        public bool WithReporter { get; set; } = true;
        public bool WithOpinion { get; set; } = true;
        public bool WithResponsible { get; set; } = true;

    }
}
