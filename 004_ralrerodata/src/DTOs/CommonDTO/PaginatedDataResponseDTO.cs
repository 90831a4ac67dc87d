/*
 * Pairs a page of items with paging counts. Paginated and Items start as new empty instances, so
 * an unfilled response holds an empty list with all counts at zero.
 */
namespace ralrero.data.DTOs.CommonDTO
{
    public class PaginatedDataResponseDTO<T>
    {
        public PaginatedResponseDTO Paginated { get; set; } = new PaginatedResponseDTO();
        public List<T> Items { get; set; } = new List<T>();
    }

    public class PaginatedResponseDTO
    {
        public int CurrentPage { get; set; }
        public int ItemsPerPage { get; set; }
        public int TotalItems { get; set; }
    }
}
