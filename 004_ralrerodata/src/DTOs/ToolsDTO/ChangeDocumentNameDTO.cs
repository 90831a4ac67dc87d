/*
 * A document's Id with the Name to give it.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class ChangeDocumentNameDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
    }
}
