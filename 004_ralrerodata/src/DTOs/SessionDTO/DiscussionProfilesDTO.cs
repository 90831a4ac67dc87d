/*
 * A discussion profile with a Defaults flag and its limits. Each limit holds integers for the
 * first, second, third and next statements, plus block, turn-off and sound-notification flags.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class DiscussionProfilesDTO
    {
        public int Id { get; set; }
        public string Name { get; set; } = null!;
        public bool Defaults { get; set; }
        /// <summary>
        /// Starts as an empty sequence, so a profile with no limits enumerates without a null
        /// check.
        /// </summary>
        public IEnumerable<DiscussionProfilesLimitsDTO> Limits { get; set; } = Enumerable.Empty<DiscussionProfilesLimitsDTO>();
    }

    public class DiscussionProfilesLimitsDTO
    {
        /// <summary>
        /// Type defaults to an empty string instead of null.
        /// </summary>
        public string Type { get; set; } = string.Empty;
        public bool IsBlock { get; set; }
        public int FirstStatement { get; set; }
        public int SecondStatement { get; set; }
        public int ThirdStatement { get; set; }
        public int NextStatement { get; set; }
        public bool TurnOff { get; set; }
        public bool IsSoundNotification { get; set; }
    }
}
