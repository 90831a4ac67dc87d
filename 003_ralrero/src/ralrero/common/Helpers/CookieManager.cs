using ralrero.common.Helpers.Interfaces;
using Microsoft.AspNetCore.Http;

namespace ralrero.common.Helpers
{
    /// <summary>
    /// The auth cookie of the current request's response: HTTP-only, secure, valid until the
    /// given time.
    /// </summary>
    public class CookieManager : ICookieManager
    {
        public const string AuthCookieName = "ralrero.auth";
        private readonly IHttpContextAccessor _contextAccessor;

        public CookieManager(IHttpContextAccessor contextAccessor)
        {
            _contextAccessor = contextAccessor;
        }

        public void SetAuthCookie(string cookie, DateTime expired)
        {
            _contextAccessor.HttpContext?.Response.Cookies.Append(AuthCookieName, cookie, new CookieOptions
            {
                HttpOnly = true,
                Secure = true,
                SameSite = SameSiteMode.Strict,
                Expires = expired
            });
        }

        public void RemoveAuthCookie()
        {
            _contextAccessor.HttpContext?.Response.Cookies.Delete(AuthCookieName);
        }

        public void UpdateAuthCookie(string cookie, DateTime expired)
        {
            // A cookie of the same name set again replaces the old one.
            SetAuthCookie(cookie, expired);
        }

        public string GetAuthCookie()
        {
            return _contextAccessor.HttpContext?.Request.Cookies[AuthCookieName] ?? string.Empty;
        }
    }
}
