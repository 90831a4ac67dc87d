/*
 * Wraps a single nullable Token string and nothing else.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class MwcInternalSsoTokenRequestDTO
    {
        public string? Token { get; set; }
    }
}
