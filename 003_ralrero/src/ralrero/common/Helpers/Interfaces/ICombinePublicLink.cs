/*
 * Declares creating and checking a public link from a code, salt and start value. The salt and
 * start parameters come in a different order in the two methods.
 */
namespace ralrero.common.Helpers.Interfaces
{
    public interface ICombinePublicLink
    {
        string createPublicLink(string code, string salt, string start);
        string checkPublicLink(string code, string start, string salt);
    }
}
