/*
 * Bundles the fields of an authentication reply: the user's names and a token, a second token with
 * a session id, expiry and session list, and then vMix settings, camera items and camera types.
 * Every member is nullable.
 */
using ralrero.client.Models.Settings;
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.cammanager.Models.DTOs
{
    public class ralreRoCamManagerAuthResponseDTO
    {
        public string? FirstName { get; set; }
        public string? LastName { get; set; }

        public string? Token { get; set; }

        //CADENCE
        public string? CadenceToken { get; set; }
        public int? SessionId { get; set; }
        public DateTime? ExpirationDate { get; set; }
        public IEnumerable<SessionDTO>? Sessions { get; set; }

        public vMixDTO? vMixSettings { get; set; }
        public IEnumerable<CameraItemDTO>? CameraItems { get; set; }
        public IEnumerable<CameraTypesDTO>? CameraTypes { get; set; }
    }
}
