/*
 * A GroupId with a from and a to date, none of them nullable.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class GetPresenceDTO
    {
        public DateTime DateFrom { get; set; }
        public DateTime DateTo { get; set; }
        public int GroupId { get; set; }
    }
}
