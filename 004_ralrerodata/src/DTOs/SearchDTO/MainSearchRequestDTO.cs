/*
 * Carries the free text for the main search; it may be null.
 */
namespace ralrero.data.DTOs.SearchDTO
{
    public class MainSearchRequestDTO
    {
        public string? SearchText { get; set; }
    }
}
