/*
 * Holds the SessionId, PointId and ElemId integers of a public token.
 */
namespace ralrero.data.DTOs.PublicDTO
{
    public class PublicTokenDTO
    {
        public int SessionId { get; set; }
        public int PointId { get; set; }
        public int ElemId { get; set; }
    }
}
