/*
 * Four integer ids, Gid, Id, Pid and Sid; any one left unset reads 0.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class RemoveExportedVotingDTO
    {
        public int Gid { get; set; }
        public int Id { get; set; }
        public int Pid { get; set; }
        public int Sid { get; set; }
    }
}
