/*
 * Declares getting a host and building a URL from a partial path.
 */
namespace sesja.common.Helpers.Interface
{
    public interface IUriBuilderHelper
    {
        string GetHost();
        string GetUrl(string partUrl);
    }
}
