/*
 * A report type's Id and Name.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class ReportBugTypeDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
    }
}
