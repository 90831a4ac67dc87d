/*
 * Free-text search with an optional date range; each part may be null.
 */
namespace ralrero.data.DTOs.CommonDTO
{
    public class GenericSearchDTO
    {
        public string? SearchText { get; set; }
        public DateTime? DateFrom { get; set; }
        public DateTime? DateTo { get; set; }
    }
}
