/*
 * One history entry: a description and time, with public and deleted flags that read false unless
 * set.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class VersionsHistoryDT0
    {
        public string? Description { get; set; }
        public int Id { get; set; }
        public bool IsDeleted { get; set; }
        public bool IsPublic { get; set; }
        public DateTime Time { get; set; }
    }
}
