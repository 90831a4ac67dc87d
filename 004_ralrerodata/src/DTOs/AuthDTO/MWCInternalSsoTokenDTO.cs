/*
 * Holds a login, a user token and a numeric PersonId.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class MWCInternalSsoTokenDTO
    {
        public string? Login { get; set; }
        public string? UserToken { get; set; }
        public int PersonId { get; set; }
    }
}
