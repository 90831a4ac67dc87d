/*
 * Holds a PersonId together with a security token and a user token.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class MwcSsoTokenRequestDTO
    {
        public int PersonId { get; set; }
        public string? SecurityToken { get; set; }
        public string? UserToken { get; set; }
    }
}
