/*
 * Holds a Code string with Lid, SessionId and Uid as non-nullable integers.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginIntegrationSsoDTO
    {
        public string? Code { get; set; }
        public int Lid { get; set; }
        public int SessionId { get; set; }
        public int Uid { get; set; }
    }
}
