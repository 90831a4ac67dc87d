/*
 * One speech in a discussion: speaker, function, camera and microphone, start and end, seconds,
 * countdown, gong and turn-off flags, and the discussion type. Nearly every field is nullable;
 * IsDicentis is a plain bool that reads false unless set.
 */
namespace ralrero.data.DTOs.InteractiveDTO
{
    public class DiscussionItemDTO
    {
        public int? UserId { get; set; }
        public int? Camera { get; set; }
        public int? DiscussionId { get; set; }
        public DateTime? End { get; set; }
        public string? Function { get; set; }
        public bool? Gong { get; set; }
        public int? HowManySecondsAgo { get; set; }
        public bool? IsActive { get; set; }
        public bool? IsCountdown { get; set; }
        public bool IsDicentis { get; set; }
        public int? Microphone { get; set; }
        public string? Name { get; set; }
        public bool? Pglos { get; set; }
        /// <summary>
        /// A short, so values above 32767 do not fit; DiscussActiveDTO has an int Seconds instead.
        /// </summary>
        public short? Seconds { get; set; }
        public DateTime? Start { get; set; }
        public string? Surname { get; set; }
        public bool? TurnOff { get; set; }
        public DiscussionTypeItemDTO? Type { get; set; }
    }
}
