/*
 * Basic data of a voting on a session point: ids, a status code, name, order, add time, and hide
 * and public flags. Order is the only non-nullable field.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionPointVotingBasicDTO
    {
        public int? Id { get; set; }
        public int? Pid { get; set; }
        public short? Status { get; set; }
        public string? Name { get; set; }
        public int Order { get; set; }
        public DateTime? AddTime { get; set; }
        public bool? Hide { get; set; }
        public bool? IsPublic { get; set; }
        public int? SessionId { get; set; }
    }
}
