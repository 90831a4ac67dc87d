/*
 * Options for a Word export of voting results. The date is carried as a string, and gid, gtype and
 * mode are plain integers.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class CreateWordTOExportVotingResultsDTO
    {
        public string? date { get; set; }
        public int gid { get; set; }
        public int gtype { get; set; }
        public bool isPublic { get; set; }
        public int mode { get; set; }
        public string? name { get; set; }
    }
}
