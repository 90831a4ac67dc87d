/*
 * A report's date, description, Id and TypeId, an int like ReportBugTypeDTO.Id.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class ReportBugDTO
    {
        public DateTime Date { get; set; }
        public string? Description { get; set; }
        public int Id { get; set; }
        public int TypeId { get; set; }
    }
}
