/*
 * One chart entry: an integer Data value and its Label.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class ChartDTO
    {
        public int Data { get; set; }
        public string? Label { get; set; }
    }
}
