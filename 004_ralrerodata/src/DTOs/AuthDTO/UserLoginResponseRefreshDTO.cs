/*
 * Refresh answer holding only access_token, expires_in and token_type.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class UserLoginResponseRefreshDTO
    {
        public string? access_token { get; set; }
        public int expires_in { get; set; }
        public string? token_type { get; set; }
    }
}
