/*
 * A basic point voting extended with the OrginalPid, OrginalSid, ElemId and Sid integers.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class ExportedVotingsDTO : SessionPointVotingBasicDTO
    {
        public int OrginalPid { get; set; }
        public int OrginalSid { get; set; }
        public int ElemId { get; set; }
        public int Sid { get; set; }
    }
}
