namespace ralrero.data.DTOs.GlobalDTO
{
    public class CreateWordTOExportVotingResultsDTO
    {
        public string? date { get; set; }
        public string? gid { get; set; }
        public string? gtype { get; set; }
        public bool isPublic { get; set; }
        public string? mode { get; set; }
        public string? name { get; set; }
    }
}
