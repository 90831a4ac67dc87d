/*
 * Voting entry with id, name, sid, an optional pid and a list of selected groups that may contain
 * nulls.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class ChcekVotingsInSessionDTO
    {
        public int id { get; set; }
        public string? name { get; set; }
        public int? pid { get; set; }
        public List<int?>? selected_groups { get; set; }
        public int sid { get; set; }
    }
}
