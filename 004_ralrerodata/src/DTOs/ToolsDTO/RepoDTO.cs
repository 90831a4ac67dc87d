/*
 * An item with a date, name and Id, plus a GroupId and a UserId that may be null.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class RepoDTO
    {
        public DateTime Date { get; set; }
        public int? GroupId { get; set; }
        public int Id { get; set; }
        public string? Name { get; set; }
        public int? UserId { get; set; }
    }
}
