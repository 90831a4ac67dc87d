/*
 * A person for an integration: names, role, NFC code, camera and microphone. PersonId is a plain
 * int, while UserId may be null.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class IntegrationUserDTO
    {
        public IntegrationUserCameraDTO? Camera { get; set; }
        public string? FirstName { get; set; }
        public string? LastName { get; set; }
        public IntegrationUserMicrophoneDTO? Microphone { get; set; }
        public string? NfcCode { get; set; }
        public int PersonId { get; set; }
        public string? Role { get; set; }
        public int? UserId { get; set; }
    }
}
