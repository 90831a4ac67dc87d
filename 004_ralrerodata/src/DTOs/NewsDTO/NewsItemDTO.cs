/*
 * One news entry. Date is held as a string, not as a DateTime.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.NewsDTO
{
    public class NewsItemDTO
    {
        public int? Id { get; set; }
        public string Title { get; set; }
        public string Date { get; set; }
        public string Link { get; set; }
    }
}
