/*
 * Form input for a placeholder: a name, a description and an uploaded IFormFile, with an optional
 * Id.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.PlaceholderDTO
{
    public class PlaceholderRequestDTO
    {
        public int? Id { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public IFormFile File { get; set; }
    }
}
