/*
 * A microphone reference holding only a nullable Id.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class IntegrationUserMicrophoneDTO
    {
        public int? Id { get; set; }
    }
}
