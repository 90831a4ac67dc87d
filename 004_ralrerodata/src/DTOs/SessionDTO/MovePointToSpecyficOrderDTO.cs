/*
 * A Depth level with a list of point ids, given in their new order.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class MovePointToSpecyficOrderDTO
    {
        public int Depth { get; set; }
        public List<int> PointsList { get; set; }
    }
}
