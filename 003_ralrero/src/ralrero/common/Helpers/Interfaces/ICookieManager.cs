/*
 * Declares setting, updating, removing and reading an authentication cookie string, with an expiry
 * time given on set and update.
 */
namespace ralrero.common.Helpers.Interfaces
{
    public interface ICookieManager
    {
        void SetAuthCookie(string cookie, DateTime expired);
        void RemoveAuthCookie();
        void UpdateAuthCookie(string cookie, DateTime expired);
        string GetAuthCookie();
    }
}
