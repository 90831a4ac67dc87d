/*
 * A microphone Model with NFC, IsPiority and voting flags, each null, true or false.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class UserMicrophoneConfigurationDTO
    {
        public bool? IsNfc { get; set; }
        public bool? IsPiority { get; set; }
        public bool? IsVoting { get; set; }
        public string? Model { get; set; }
    }
}
