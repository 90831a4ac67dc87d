/*
 * A DocumentId and a PointId, both plain ints that read 0 when not set.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class addSessionAttachementFromRepositoryDTO
    {
        public int DocumentId { get; set; }
        public int PointId { get; set; }
    }
}
