/*
 * Wraps a list of group ids under the lowercase name groups.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionGroupListDTO
    {
        public List<int> groups { get; set; }
    }
}
