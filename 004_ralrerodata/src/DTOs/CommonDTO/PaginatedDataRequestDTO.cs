/*
 * Wraps a request payload of type T with paging. Paginated starts as a new instance, but its Page
 * and ItemsPerPage start at zero.
 */
namespace ralrero.data.DTOs.CommonDTO
{
    public class PaginatedDataRequestDTO<T>
    {
        public PaginatedRequestDTO Paginated { get; set; } = new PaginatedRequestDTO();
        public T Data { get; set; }
    }

    public class PaginatedRequestDTO
    {
        public int Page { get; set; }
        public int ItemsPerPage { get; set; }
    }
}
