/*
 * Session search filters with paging. Page starts at 1 and ItemsPerPage at 10, so an empty request
 * selects the first ten results, and Group starts as an empty list.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SearchSessionDTO
    {
        public string? SearchText { get; set; }
        public List<int>? Group { get; set; } = new List<int>();
        public DateTime? DateFrom { get; set; }
        public DateTime? DateTo { get; set; }
        public int Page { get; set; } = 1;
        public int ItemsPerPage { get; set; } = 10;
    }
}
