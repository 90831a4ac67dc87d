/*
 * Builds absolute URLs from the scheme and host of the current HTTP request.
 */
using sesja.common.Helpers.Interface;
using Microsoft.AspNetCore.Http;

namespace sesja.common.Helpers;

public class UriBuilderHelper : IUriBuilderHelper
{
    private readonly IHttpContextAccessor _httpContextAccessor;
    public UriBuilderHelper(IHttpContextAccessor httpContextAccessor)
    {
        _httpContextAccessor = httpContextAccessor;
    }

    /// <summary>
    /// Removes any slashes from the host value, which includes the port when one is present.
    /// </summary>
    public string GetHost()
    {
        return _httpContextAccessor.HttpContext.Request.Host.Value
            .Replace("/", string.Empty);
    }


    public string GetUrl(string partUrl)
    {
        // Removes slashes and colons from the scheme so the template below adds exactly one "://".
        // partUrl is appended unchanged.
        string host = _httpContextAccessor.HttpContext.Request.Scheme.Replace("/", string.Empty)
            .Replace(":", string.Empty);

        return $"{host}://{this.GetHost()}/{partUrl}";
        
    }
}
