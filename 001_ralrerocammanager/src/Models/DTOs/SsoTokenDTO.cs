/*
 * Wraps a single token string, which nothing here sets or checks.
 */
namespace ralrero.cammanager.Models.DTOs
{
    public class SsoTokenDTO
    {
        public string Token {  get; set; }
    }
}
