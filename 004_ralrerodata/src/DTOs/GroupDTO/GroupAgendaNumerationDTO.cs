/*
 * A group's numbering switch and three level values, each a short.
 */
namespace ralrero.data.DTOs.GroupDTO
{
    public class GroupAgendaNumerationDTO
    {
        public short FirstLevel { get; set; }
        public int GroupId { get; set; }
        public bool IsNumbering { get; set; }
        public short SecondLevel { get; set; }
        public short ThirdLevel { get; set; }
    }
}
