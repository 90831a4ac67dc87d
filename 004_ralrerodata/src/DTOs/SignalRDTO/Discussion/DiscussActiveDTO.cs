/*
 * An active speech: speaker, role, camera ip, overlay and position, microphone, start time,
 * seconds, and countdown, gong and turn-off flags. StartTime is a plain DateTime, so it reads
 * DateTime.MinValue when not set, and IsCountdown is false unless set.
 */
namespace ralrero.data.DTOs.SignalRDTO.Discussion
{
    public class DiscussActiveDTO
    {
        public string? CameraIp { get; set; }
        public int? CameraOverlay { get; set; }
        public int? CameraPosition { get; set; }
        public int DiscussionId { get; set; }
        public bool? Gong { get; set; }
        public bool IsCountdown { get; set; }
        public int? MicrophoneId { get; set; }
        public string? Name { get; set; }
        public string? Role { get; set; }
        public int? Seconds { get; set; }
        public DateTime StartTime { get; set; }
        public string? Surname { get; set; }
        public bool? TurnOff { get; set; }
        public int UserId { get; set; }
    }
}
