/*
 * A link with a name and url, plus nullable flags for public and user visibility.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class LinkDTO
    {
        public int? Id { get; set; }
        public string? Name { get; set; }
        public string? Url { get; set; }
        public bool? IsPublic { get; set; }
        public bool? IsVisibleForUsers { get; set; }
    }
}
