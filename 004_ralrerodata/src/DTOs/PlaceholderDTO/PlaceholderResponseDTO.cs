/*
 * A stored placeholder as returned, with Name, Description, Path, Code, Extensions and timestamps.
 * CreatedDate is a plain DateTime, while UpdatedDate may be null.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.PlaceholderDTO
{
    public class PlaceholderResponseDTO
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Path { get; set; }
        public string Code { get; set; }
        public string Extensions { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime? UpdatedDate { get; set; }
    }
}
