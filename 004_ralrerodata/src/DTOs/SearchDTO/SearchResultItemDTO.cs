/*
 * One search hit, tagged with its SearchResourceType and carrying a name, a sequence of search
 * strings, an arbitrary data object and an ordering value typed as object.
 */
namespace ralrero.data.DTOs.SearchDTO
{
    public class SearchResultItemDTO
    {
        public SearchResourceType ResourceType { get; set; }

        public string? ResourceName { get; set; }

        public IEnumerable<string?> ResurceSearch { get; set; }

        public object? ResouceData { get; set; }

        public object? ResourceOrderBy { get; set; }
    }
}
