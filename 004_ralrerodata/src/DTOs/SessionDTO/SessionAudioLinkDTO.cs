/*
 * Holds audio and video links. ToString renders them as AudioLink=a;VideoLink=b, and Empty()
 * returns an instance with both set to empty strings instead of null.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionAudioLinkDTO
    {
        public string AudioLink { get; set; }
        public string VideoLink { get; set; }

        public override string ToString()
        {
            return $"{nameof(AudioLink)}={AudioLink};{nameof(VideoLink)}={VideoLink}";
        }

        public static SessionAudioLinkDTO Empty() { return new SessionAudioLinkDTO { AudioLink = string.Empty, VideoLink = string.Empty }; }
    }
}
