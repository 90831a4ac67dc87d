/*
 * Holds a voting Id together with its Pid and NewPid, both nullable.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class DragVotingToPointDTO
    {
        public int Id { get; set; }
        public int? NewPid { get; set; }
        public int? Pid { get; set; }
    }
}
