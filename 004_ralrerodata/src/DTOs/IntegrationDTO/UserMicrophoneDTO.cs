/*
 * A microphone id with a user's id and full name and the microphone's configuration flags.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class UserMicrophoneDTO
    {
        public UserMicrophoneConfigurationDTO? Configuration { get; set; }
        public int? MicrophoneId { get; set; }
        public string? UserFullName { get; set; }
        public int? UserId { get; set; }
    }
}
